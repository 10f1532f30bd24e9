' Stand-in for Telerik's RadTabStrip: renders its tabs, marks the selected one, and on a click
' posts back to select that tab and the page view at the same position in the RadMultiPage
' named by MultiPageID.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class RadTabStrip
    Inherits WebControl
    Implements IPostBackEventHandler

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Public ReadOnly Property Tabs As New RadTabCollection()
    Public Property MultiPageID As String
    Public Property Skin As String
    ''' <summary>
    ''' Orientation is stored, but rendering ignores it.
    ''' </summary>
    Public Property Orientation As TabStripOrientation
    Public Property CausesValidation As Boolean

    Public Property SelectedIndex As Integer
        Get
            Return If(ViewState("SelectedIndex"), 0)
        End Get
        Set(ByVal value As Integer)
            ViewState("SelectedIndex") = value
        End Set
    End Property

    ''' <summary>
    ''' Every tab click posts back here, whereas Telerik's RadTabStrip switches the tab and page
    ''' view in the browser unless AutoPostBack is set.
    ''' </summary>
    Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        If CausesValidation Then Page.Validate()
        SelectedIndex = CInt(eventArgument)
        Dim multiPage As RadMultiPage = TryCast(NamingContainer.FindControl(MultiPageID), RadMultiPage)
        If multiPage IsNot Nothing Then multiPage.SelectedIndex = SelectedIndex
    End Sub

    Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        writer.AddAttribute(HtmlTextWriterAttribute.Class, "RadTabStrip RadTabStrip_" & Skin)
    End Sub

    Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
        writer.RenderBeginTag(HtmlTextWriterTag.Ul)
        For index As Integer = 0 To Tabs.Count - 1
            writer.RenderBeginTag(HtmlTextWriterTag.Li)
            writer.AddAttribute(HtmlTextWriterAttribute.Class, If(index = SelectedIndex, "rtsLink rtsSelected", "rtsLink"))
            writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, index.ToString(), True))
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            writer.WriteEncodedText(Tabs(index).Text)
            writer.RenderEndTag()
            writer.RenderEndTag()
        Next
        writer.RenderEndTag()
    End Sub
End Class
