Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' One visitor of the site started by scripts/start.sh: its own cookies (and so its own session), and
''' postbacks as a browser makes them, with the page's hidden fields and the dropdowns' selections.
''' </summary>
Public Class Browser
    Private Shared ReadOnly Site As New Uri("http://127.0.0.1:8080/")
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Public Html As String
    Public Url As Uri

    Public Function Open(path As String) As Browser
        Return Send(New HttpRequestMessage(HttpMethod.Get, New Uri(Site, path)))
    End Function

    ''' <summary>A LinkButton: __doPostBack(id).</summary>
    Public Function Click(id As String) As Browser
        Return Post(New Dictionary(Of String, String) From {{"__EVENTTARGET", id}})
    End Function

    ''' <summary>An ImageButton: its name.x and name.y.</summary>
    Public Function ClickImage(name As String) As Browser
        Return Post(New Dictionary(Of String, String) From {{name & ".x", "5"}, {name & ".y", "5"}})
    End Function

    ''' <summary>Sets the month, day and year dropdowns, then clicks DDButton.</summary>
    Public Function ChooseDate(month As Integer, day As Integer, year As Integer) As Browser
        Return Post(New Dictionary(Of String, String) From {
            {"DDMonth", month.ToString()}, {"DDDay", day.ToString()}, {"DDYear", year.ToString()},
            {"DDButton.x", "5"}, {"DDButton.y", "5"}})
    End Function

    Private Function Post(fields As Dictionary(Of String, String)) As Browser
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]*)""[^>]*value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each m As Match In Regex.Matches(Html, "<select name=""([^""]*)""(?:(?!</select>).)*?selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline)
            form(m.Groups(1).Value) = m.Groups(2).Value
        Next
        For Each f In fields
            form(f.Key) = f.Value
        Next
        Dim action = WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value)
        Return Send(New HttpRequestMessage(HttpMethod.Post, New Uri(Url, action)) With {.Content = New FormUrlEncodedContent(form)})
    End Function

    Private Function Send(request As HttpRequestMessage) As Browser
        Dim response = client.Send(request)
        Html = response.Content.ReadAsStringAsync().Result
        Url = response.RequestMessage.RequestUri
        Assert.True(response.IsSuccessStatusCode, CInt(response.StatusCode) & " " & Html)
        Return Me
    End Function

    ''' <summary>The text of a Label (a span), or Nothing when it is not rendered.</summary>
    Public Function Text(id As String) As String
        Dim m = Regex.Match(Html, "<span id=""" & id & """[^>]*>([^<]*)</span>")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The class of a grid cell, "" when it has none, Nothing when it is not rendered.</summary>
    Public Function CellClass(id As String) As String
        Dim m = Regex.Match(Html, "<td id=""" & id & """( class=""([^""]*)"")?")
        Return If(m.Success, m.Groups(2).Value, Nothing)
    End Function

    ''' <summary>True when the control is rendered without the class that Mono gives disabled controls.</summary>
    Public Function Enabled(id As String) As Boolean
        Dim tag = Regex.Match(Html, "<[^>]* id=""" & id & """[^>]*>").Value
        Assert.NotEqual("", tag)
        Return Not tag.Contains("aspNetDisabled")
    End Function

    Public ReadOnly Property SelectedDate As String
        Get
            Return String.Join("/", {"DDMonth", "DDDay", "DDYear"}.Select(
                Function(n) Regex.Match(Html, "<select name=""" & n & """(?:(?!</select>).)*?selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline).Groups(1).Value))
        End Get
    End Property
End Class
