' Stand-in for Telerik's RadTab: one tab of a RadTabStrip, with its caption.
Imports System.Web.UI

Public Class RadTab
    Inherits Control

    Public Property Text As String
End Class
