INSERT INTO [WordList] ([Word]) VALUES ('apple'), ('anchor'), ('arrow'), ('autumn');
