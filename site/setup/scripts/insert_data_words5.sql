INSERT INTO [WordList] ([Word]) VALUES ('eagle'), ('ember'), ('engine'), ('echo');
