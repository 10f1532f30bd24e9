' Stand-in for Telerik's RadAjaxManager: renders nothing itself and shows Alert messages in the
' browser when the response arrives.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadAjaxManager
    Inherits WebControl

    Private alertCount As Integer

    Public Sub Alert(ByVal message As String)
        alertCount += 1
        ScriptManager.RegisterStartupScript(Page, GetType(RadAjaxManager), ClientID & "_alert" & alertCount,
            "window.alert(""" & HttpUtility.JavaScriptStringEncode(message) & """);", True)
    End Sub

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
    End Sub
End Class
