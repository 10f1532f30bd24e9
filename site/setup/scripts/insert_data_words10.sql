INSERT INTO [WordList] ([Word]) VALUES ('kettle'), ('lantern'), ('meadow'), ('orchid');
