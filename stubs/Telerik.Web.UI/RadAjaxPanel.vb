' Stand-in for Telerik's RadAjaxPanel: a plain panel; its content posts back in full.
Imports System.Web.UI.WebControls

Public Class RadAjaxPanel
    Inherits Panel
End Class
