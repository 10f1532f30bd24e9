INSERT INTO [WordList] ([Word]) VALUES ('harbor'), ('hazel'), ('helmet'), ('horizon');
