INSERT INTO [WordList] ([Word]) VALUES ('dolphin'), ('desert'), ('diamond'), ('drum');
