Imports System.IO
Imports System.Web

Namespace Passwordstate

    ''' <summary>
    ''' The setup wizard's state, kept in plain text files in App_Data: the stage the wizard has
    ''' reached, this node's high-availability role, and the install log.
    ''' </summary>
    Public Class Setup

        Private Shared Function DataFile(ByVal name As String) As String
            Return HttpContext.Current.Server.MapPath("~/App_Data/" & name)
        End Function

        Public Shared Sub Read_SetupStage()
            HttpContext.Current.Session("SetupStage") = File.ReadAllText(DataFile("SetupStage.txt")).Trim()
        End Sub

        Public Shared Sub Write_SetupStage(ByVal stage As String)
            File.WriteAllText(DataFile("SetupStage.txt"), stage)
            HttpContext.Current.Session("SetupStage") = stage
        End Sub

        ''' <summary>
        ''' HighAvailability.txt holds "Primary" or "Passive"; a passive node's database arrives by
        ''' replication.
        ''' </summary>
        Public Shared Sub Read_HighAvailabilityOption()
            HttpContext.Current.Session("PassiveNode") = (File.ReadAllText(DataFile("HighAvailability.txt")).Trim() = "Passive")
        End Sub

        Public Shared Sub UpdateInstallLogFile(ByVal text As String)
            File.AppendAllText(DataFile("InstallLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & text & Environment.NewLine)
        End Sub

    End Class

End Namespace
