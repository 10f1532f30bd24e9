Imports System.Linq

''' <summary>The rules the Next jobs rest on: the account password and the Azure script.</summary>
Public Class RulesTests

    ''' <summary>
    ''' Length 20 to 20, lowercase, uppercase, digits and the special set are enabled. Generate
    ''' ignores the word and pattern arguments.
    ''' </summary>
    Private Shared Function PagePassword() As String
        ' The arguments ModifyScriptFiles passes.
        Return Passwordstate.RandomPassword.Generate(True, False, 20, 20, True, True, True, False, False, True, "!$#%!$#%", False, "", 1, 8, "P", "D", 0, "", False, "")
    End Function

    <Fact>
    Public Sub GenerateDrawsTheLengthFromEveryEnabledSet()
        ' Generate puts one character of each set in every password, so each of the 50 draws must
        ' contain all four kinds.
        For attempt As Integer = 1 To 50
            Dim password As String = PagePassword()
            Assert.Equal(20, password.Length)
            Assert.All(password, Sub(c) Assert.True(Char.IsLetterOrDigit(c) OrElse "!$#%".Contains(c), password))
            Assert.Contains(password, AddressOf Char.IsLower)
            Assert.Contains(password, AddressOf Char.IsUpper)
            Assert.Contains(password, AddressOf Char.IsDigit)
            Assert.Contains(password, Function(c) "!$#%".Contains(c))
        Next
        ' Two 20-character draws match only by vanishing chance.
        Assert.NotEqual(PagePassword(), PagePassword())
    End Sub

    <Fact>
    Public Sub UpdateScriptForAzureDropsOnlyTheFilegroupClauses()
        ' The regex also removes the spaces before each clause. ") ON [PRIMARY] TEXTIMAGE_ON
        ' [PRIMARY];" loses " ON [PRIMARY]" and then " TEXTIMAGE_ON [PRIMARY]", leaving ");".
        Dim onPremises As String = "CREATE TABLE [Notes]([Text] [text] NULL) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY];" & vbCrLf &
                                   "CREATE TABLE [Words]([Word] [nvarchar](50) NOT NULL) ON [PRIMARY];"
        Assert.Equal("CREATE TABLE [Notes]([Text] [text] NULL);" & vbCrLf & "CREATE TABLE [Words]([Word] [nvarchar](50) NOT NULL);",
                     Passwordstate.Common.UpdateScriptForAzure(onPremises))
        ' Text with no filegroup clause, such as this insert, comes back unchanged.
        Dim plain As String = "INSERT INTO [SystemSettings] ([BuildNo], [DBLocation]) VALUES (8000, 1);"
        Assert.Equal(plain, Passwordstate.Common.UpdateScriptForAzure(plain))
    End Sub

End Class
