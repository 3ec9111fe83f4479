Imports System.Configuration
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>Drives the settings page as the host serves it, posting back every field that it rendered, as a browser does.</summary>
Public Class PageClient
    Public Const PageUrl As String = "src/UserGroupwiseDashboardSettings.aspx"
    Private ReadOnly _http As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri(ConfigurationManager.AppSettings("SiteUrl"))}
    ''' <summary>The last page or partial-postback delta that came back, and the fields that it holds.</summary>
    Public Html As String
    Public Fields As New Dictionary(Of String, String)

    ''' <summary>Loads the url, or posts the form to it, and returns where the redirects ended.</summary>
    Public Function Navigate(url As String, Optional form As Dictionary(Of String, String) = Nothing) As Uri
        Dim request As New HttpRequestMessage(If(form Is Nothing, HttpMethod.Get, HttpMethod.Post), url)
        If form IsNot Nothing Then request.Content = New FormUrlEncodedContent(form)
        Dim response As HttpResponseMessage = _http.SendAsync(request).Result
        Html = response.Content.ReadAsStringAsync().Result
        Fields = ReadFields(Html)
        Return response.RequestMessage.RequestUri
    End Function

    ''' <summary>Opens the page, signing in on the way.</summary>
    Public Sub Open()
        Navigate(Navigate(PageUrl).ToString(), New Dictionary(Of String, String) From {{"UserName", "tester"}})
    End Sub

    ''' <summary>Posts the fields back as the UpdatePanel does when the target control raises a postback.</summary>
    Public Function PostBack(target As String) As String
        Dim form As New Dictionary(Of String, String)(Fields)
        form("__EVENTTARGET") = target
        form("__ASYNCPOST") = "true"
        form("scripmanager1") = "UpdParameter|" & target
        Dim request As New HttpRequestMessage(HttpMethod.Post, PageUrl) With {.Content = New FormUrlEncodedContent(form)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Html = _http.SendAsync(request).Result.Content.ReadAsStringAsync().Result
        ' The delta is a run of length|type|id|content| entries.
        Fields = New Dictionary(Of String, String)
        Dim i As Integer = 0
        While i < Html.Length
            Dim bar1 As Integer = Html.IndexOf("|"c, i), bar2 As Integer = Html.IndexOf("|"c, bar1 + 1), bar3 As Integer = Html.IndexOf("|"c, bar2 + 1)
            Dim content As String = Html.Substring(bar3 + 1, CInt(Html.Substring(i, bar1 - i)))
            Select Case Html.Substring(bar1 + 1, bar2 - bar1 - 1)
                Case "updatePanel" : Fields = ReadFields(content)
                Case "hiddenField" : Fields(Html.Substring(bar2 + 1, bar3 - bar2 - 1)) = content
            End Select
            i = bar3 + content.Length + 2
        End While
        Return Html
    End Function

    ''' <summary>The posted name of a field of the repeater's row (from 1).</summary>
    Public Shared Function Row(index As Integer, field As String) As String
        Return String.Format("RptDasboard$ctl{0:00}${1}", index, field)
    End Function

    ''' <summary>Whether the element with the id is rendered hidden.</summary>
    Public Function Hidden(id As String) As Boolean
        Return Regex.IsMatch(Html, "id=""" & id & """[^>]*display:\s*none")
    End Function

    Private Shared Function ReadFields(html As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(html, "<input ([^>]*)>")
            Dim name As String = Attr(input.Value, "name"), type As String = Attr(input.Value, "type")
            If name Is Nothing OrElse type = "button" OrElse type = "submit" Then Continue For
            If type <> "checkbox" Then
                fields(name) = If(Attr(input.Value, "value"), "")
            ElseIf Attr(input.Value, "checked") IsNot Nothing Then
                fields(name) = "on"
            End If
        Next
        For Each sel As Match In Regex.Matches(html, "<select ([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            Dim options As Match() = Regex.Matches(sel.Groups(2).Value, "<option [^>]*>").Cast(Of Match).ToArray()
            Dim chosen As Match = If(options.FirstOrDefault(Function(o) o.Value.Contains("selected=")), options.FirstOrDefault())
            If chosen IsNot Nothing Then fields(Attr(sel.Value, "name")) = Attr(chosen.Value, "value")
        Next
        Return fields
    End Function

    Private Shared Function Attr(tag As String, name As String) As String
        Dim found As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function
End Class
