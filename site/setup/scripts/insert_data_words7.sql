INSERT INTO [WordList] ([Word]) VALUES ('garden'), ('glacier'), ('granite'), ('guitar');
