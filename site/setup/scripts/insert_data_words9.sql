INSERT INTO [WordList] ([Word]) VALUES ('island'), ('ivory'), ('jacket'), ('jungle');
