INSERT INTO [SystemSettings] ([BuildNo], [DBLocation]) VALUES (8000, [DBLocationValue]);
