CREATE TABLE [SystemSettings](
	[BuildNo] [int] NOT NULL,
	[DBLocation] [int] NOT NULL
) ON [PRIMARY];

CREATE TABLE [WordList](
	[Word] [nvarchar](50) NOT NULL
) ON [PRIMARY];
