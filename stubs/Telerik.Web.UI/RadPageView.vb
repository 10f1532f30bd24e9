' Stand-in for Telerik's RadPageView: one view of a RadMultiPage, hidden unless selected.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadPageView
    Inherits WebControl

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        Dim owner As RadMultiPage = TryCast(Parent, RadMultiPage)
        If owner IsNot Nothing AndAlso Not owner.IsSelected(Me) Then writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none")
    End Sub
End Class
