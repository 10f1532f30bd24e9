' Stand-in for Telerik's RadMultiPage: renders every RadPageView, the selected one visible and
' the others hidden, and registers a client component for $find whose get_selectedIndex() gives
' the selected index.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadMultiPage
    Inherits WebControl

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Public Property SelectedIndex As Integer
        Get
            Return If(ViewState("SelectedIndex"), 0)
        End Get
        Set(ByVal value As Integer)
            ViewState("SelectedIndex") = value
        End Set
    End Property

    Friend Function IsSelected(ByVal view As RadPageView) As Boolean
        Dim position As Integer = 0
        For Each child As Control In Controls
            If child Is view Then Return position = SelectedIndex
            If TypeOf child Is RadPageView Then position += 1
        Next
        Return False
    End Function

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        ScriptManager.RegisterStartupScript(Me, GetType(RadMultiPage), ClientID,
            "Sys.Application.add_init(function () { var multiPage = $create(Sys.Component, { id: '" & ClientID & "' });" &
            " multiPage.get_selectedIndex = function () { return " & SelectedIndex & "; }; });", True)
    End Sub
End Class
