INSERT INTO [WordList] ([Word]) VALUES ('badge'), ('basket'), ('beacon'), ('bridge');
