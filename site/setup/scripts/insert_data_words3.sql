INSERT INTO [WordList] ([Word]) VALUES ('cactus'), ('candle'), ('canyon'), ('copper');
