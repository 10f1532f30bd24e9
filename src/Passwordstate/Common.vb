Imports System.Text.RegularExpressions

Namespace Passwordstate

    Public Class Common

        ''' <summary>
        ''' The colours of the link, disabled-link, title, line and required-field classes, as a
        ''' style element for the page's head.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" & Environment.NewLine &
                "    .stLink2 { color: #1a6fb5; font-weight: bold; text-decoration: none; cursor: pointer; }" & Environment.NewLine &
                "    .stLink2_Disabled { color: #a0a0a0; font-weight: bold; text-decoration: none; cursor: default; }" & Environment.NewLine &
                "    .title { color: #1a6fb5; }" & Environment.NewLine &
                "    .line { border-bottom: 1px solid #1a6fb5; }" & Environment.NewLine &
                "    .requiredField { color: #d00000; }" & Environment.NewLine &
                "</style>" & Environment.NewLine
        End Function

        ''' <summary>
        ''' Drops what Azure SQL Database refuses in an on-premises script: the filegroup clauses
        ''' ON [PRIMARY] and TEXTIMAGE_ON [PRIMARY].
        ''' </summary>
        Public Shared Function UpdateScriptForAzure(ByVal script As String) As String
            Return Regex.Replace(script, "[ \t]*\b(TEXTIMAGE_)?ON\s+\[PRIMARY\]", "", RegexOptions.IgnoreCase)
        End Function

    End Class

End Namespace
