INSERT INTO [WordList] ([Word]) VALUES ('falcon'), ('fern'), ('forest'), ('fountain');
