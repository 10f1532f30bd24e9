Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Drives the page as a browser does: keeps the session cookie, and posts the form back with its
''' hidden fields and what was typed, as __doPostBack does.
''' </summary>
Public Class Browser

    Private ReadOnly Client As New HttpClient(New HttpClientHandler() With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
    Public Property Html As String = ""
    Public Property Location As String

    Public Shared ReadOnly Property PageUrl As String
        Get
            Return If(Environment.GetEnvironmentVariable("PAGE_URL"), "http://127.0.0.1:8080/setup/databasesettings.aspx")
        End Get
    End Property

    Public Sub Open()
        Take(Client.GetAsync(PageUrl).Result)
    End Sub

    ''' <summary>Posts the form back with the event target, after typing the given fields.</summary>
    Public Sub PostBack(ByVal target As String, ByVal Optional argument As String = "", ByVal Optional typed As Dictionary(Of String, String) = Nothing)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim name As String = Attribute(input.Value, "name")
            Dim type As String = Attribute(input.Value, "type")
            If name Is Nothing OrElse (type = "radio" AndAlso Not input.Value.Contains("checked")) Then Continue For
            fields(name) = If(Attribute(input.Value, "value"), "")
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea\b[^>]*name=""([^""]*)""[^>]*>([^<]*)</textarea>")
            fields(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value).TrimStart(ControlChars.Cr, ControlChars.Lf)
        Next
        If typed IsNot Nothing Then
            For Each field As KeyValuePair(Of String, String) In typed
                fields(field.Key) = field.Value
            Next
        End If
        fields("__EVENTTARGET") = target
        fields("__EVENTARGUMENT") = argument
        Take(Client.PostAsync(PageUrl, New FormUrlEncodedContent(fields)).Result)
    End Sub

    Private Sub Take(ByVal response As HttpResponseMessage)
        Location = If(response.Headers.Location Is Nothing, Nothing, response.Headers.Location.OriginalString)
        If response.StatusCode <> HttpStatusCode.Found Then
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Html = response.Content.ReadAsStringAsync().Result
        End If
    End Sub

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim found As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The rendered element with this id: its opening tag and, for a label or text area, its text.</summary>
    Public Function Element(ByVal id As String) As String
        Return Regex.Match(Html, "<(\w+)[^>]*\bid=""" & id & """[^>]*>[^<]*").Value
    End Function

    Public ReadOnly Property Status As String
        Get
            Return Regex.Match(Html, "<span id=""StatusLabel""[^>]*>([^<]*)</span>").Groups(1).Value
        End Get
    End Property

End Class
