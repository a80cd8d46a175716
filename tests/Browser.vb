Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Opens the site's pages and posts their form back as a browser does, keeping the session cookie.
''' </summary>
Public Class Browser
    ''' <summary>
    ''' One cookie container serves every request, so the session cookie set at sign-in goes with
    ''' each later page and post.
    ''' </summary>
    Private ReadOnly _cookies As New CookieContainer
    ''' <summary>
    ''' Holds the address of the last response after any redirects, and Post resolves the form's
    ''' action against it.
    ''' </summary>
    Private _url As Uri
    Public Property Html As String

    ''' <summary>
    ''' Resolves the path against the SiteUrl setting and GETs it. For the sign-in path, the
    ''' redirect is followed and the target page ends up in Html.
    ''' </summary>
    Public Sub Open(path As String)
        Send(New Uri(New Uri(ConfigurationManager.AppSettings("SiteUrl")), path), Nothing)
    End Sub

    ''' <summary>
    ''' Submits the form with its hidden fields and the given fields.
    ''' </summary>
    Public Sub Post(fields As Dictionary(Of String, String))
        Dim values As New Dictionary(Of String, String)
        ' Copies every hidden input, such as the view state, with its value HTML-decoded. An input
        ' with no value attribute posts an empty string.
        For Each input As Match In Regex.Matches(Html, "<input[^>]*type=""hidden""[^>]*>")
            Dim name As Match = Regex.Match(input.Value, "name=""([^""]*)""")
            If name.Success Then values(name.Groups(1).Value) = WebUtility.HtmlDecode(Regex.Match(input.Value, "value=""([^""]*)""").Groups(1).Value)
        Next
        ' The given fields are added after the hidden ones, so they replace any hidden field of
        ' the same name, such as __EVENTTARGET.
        For Each field In fields
            values(field.Key) = field.Value
        Next
        ' Takes the action of the first form in the page.
        Dim action As String = WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value)
        Send(New Uri(_url, action), String.Join("&", values.Select(Function(v) Uri.EscapeDataString(v.Key) & "=" & Uri.EscapeDataString(v.Value))))
    End Sub

    Private Sub Send(url As Uri, body As String)
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.CookieContainer = _cookies
        ' A Nothing body means a GET, and any other body is sent as a url-encoded form POST.
        If body IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(body)
            End Using
        End If
        ' Error statuses throw from GetResponse, so a failing page stops the test instead of being
        ' read as Html.
        Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
            _url = response.ResponseUri
            Html = reader.ReadToEnd()
        End Using
    End Sub
End Class
