Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Drives the started billing page over HTTP as a browser does: one session (cookie), the last
''' page's HTML, and the form fields a browser would post back from it.
''' </summary>
Public Class PageClient
    ''' <summary>
    ''' The same address is used for page-method calls, which append "/" and a method name.
    ''' </summary>
    Public Const PageUrl As String = "http://127.0.0.1:8080/OP/OPBilling.aspx"
    ''' <summary>
    ''' The cookie container keeps the session cookie, so every Open, Post and Press on one
    ''' PageClient shares one server session; a new PageClient starts a new one.
    ''' </summary>
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    ''' <summary>
    ''' Html and Fields are both replaced by each Load; Fields holds what a browser would post back
    ''' from the current page.
    ''' </summary>
    Public Html As String = ""
    Public Fields As New Dictionary(Of String, String)

    ''' <summary>
    ''' The query is appended as written, so it must begin with "?" when given.
    ''' </summary>
    Public Function Open(Optional query As String = "") As PageClient
        Load(_client.GetAsync(PageUrl & query).Result)
        Return Me
    End Function

    ''' <summary>Posts the form back as __doPostBack(target, argument) does, after setting values.</summary>
    Public Function Post(target As String, Optional values As Dictionary(Of String, String) = Nothing, Optional argument As String = "") As PageClient
        ' Works on a copy, so overrides go into this post only and do not change Fields.
        Dim form As New Dictionary(Of String, String)(Fields)
        If values IsNot Nothing Then
            For Each pair In values
                form(pair.Key) = pair.Value
            Next
        End If
        ' These are the two fields ASP.NET WebForms reads to raise a postback event; an empty
        ' target stands for a plain submit.
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        ' The action is taken from the first form tag and HTML-decoded (for example, &amp; becomes
        ' &). It is then resolved against PageUrl, so a relative action keeps any query string the
        ' page was opened with.
        Dim action As String = Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value
        Dim url As String = New Uri(New Uri(PageUrl), WebUtility.HtmlDecode(action)).ToString()
        Load(_client.PostAsync(url, New FormUrlEncodedContent(form)).Result)
        Return Me
    End Function

    ''' <summary>Presses a submit button or image button: its name goes with the form.</summary>
    Public Function Press(name As String, Optional values As Dictionary(Of String, String) = Nothing, Optional image As Boolean = False) As PageClient
        ' The caller's dictionary is copied so that the button's own entries do not leak into it.
        Dim all As New Dictionary(Of String, String)
        If values IsNot Nothing Then all = New Dictionary(Of String, String)(values)
        If image Then
            ' An image button reports a click through name.x and name.y coordinates; a plain
            ' submit button only needs its name present with any value.
            all(name & ".x") = "1" : all(name & ".y") = "1"
        Else
            all(name) = "x"
        End If
        Return Post("", all)
    End Function

    Private Sub Load(response As HttpResponseMessage)
        ' The body is read before the status check so that a server error's text ends up in the
        ' exception.
        Html = response.Content.ReadAsStringAsync().Result
        If Not response.IsSuccessStatusCode Then Throw New Exception(CInt(response.StatusCode) & ": " & Html)
        Fields.Clear()
        ' A regex scan, not a parser: only double-quoted attributes are read, and a field is found
        ' only if its tag matches this pattern.
        For Each tag As Match In Regex.Matches(Html, "<(input|select|textarea)\b([^>]*)>", RegexOptions.IgnoreCase)
            Dim attrs As String = tag.Groups(2).Value
            Dim name As String = Attr(attrs, "name")
            Dim type As String = Attr(attrs, "type").ToLower()
            ' Skips unnamed and disabled fields and all buttons, as a browser does; a button goes
            ' only when pressed, through Press.
            If name = "" OrElse Regex.IsMatch(attrs, "\sdisabled\b") OrElse {"submit", "button", "image"}.Contains(type) Then Continue For
            ' Unchecked boxes and radios are not sent; for several checked radios sharing a name,
            ' the last one read wins.
            If (type = "checkbox" OrElse type = "radio") AndAlso Not Regex.IsMatch(attrs, "\schecked\b") Then Continue For
            Select Case tag.Groups(1).Value.ToLower()
                Case "select"
                    ' Takes the text from the select tag up to the next </select>.
                    Dim body As String = Html.Substring(tag.Index, Html.IndexOf("</select>", tag.Index, StringComparison.OrdinalIgnoreCase) - tag.Index)
                    Dim options = Regex.Matches(body, "<option([^>]*)>")
                    ' Uses the selected option, or the first one when none is marked.
                    Dim chosen As Match = options.Cast(Of Match)().FirstOrDefault(Function(o) o.Groups(1).Value.Contains("selected"))
                    If chosen Is Nothing AndAlso options.Count > 0 Then chosen = options(0)
                    If chosen IsNot Nothing Then Fields(name) = Attr(chosen.Groups(1).Value, "value")
                Case "textarea"
                    Dim start As Integer = tag.Index + tag.Length
                    ' The textarea's value is its decoded text between the opening and closing
                    ' tags.
                    Fields(name) = WebUtility.HtmlDecode(Html.Substring(start, Html.IndexOf("</textarea>", start, StringComparison.OrdinalIgnoreCase) - start))
                Case Else
                    Fields(name) = Attr(attrs, "value")
            End Select
        Next
    End Sub

    Private Shared Function Attr(attrs As String, name As String) As String
        ' Returns "" when the attribute is absent; the name must be preceded by whitespace and its
        ' value double-quoted.
        Return WebUtility.HtmlDecode(Regex.Match(attrs, "\s" & name & "=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value)
    End Function

    ''' <summary>The value of the input whose id is given.</summary>
    Public Function Value(id As String) As String
        ' Finds the first input with this id; when none matches, the empty match gives "".
        Dim tag As Match = Regex.Match(Html, "<input\b[^>]*\sid=""" & id & """[^>]*>")
        Return Attr(tag.Value, "value")
    End Function

    ''' <summary>The text inside the element whose id is given.</summary>
    Public Function Text(id As String) As String
        ' A non-greedy match, with Singleline so it spans lines, up to the first closing tag of
        ' the same name. A nested element of that same tag name cuts the text short.
        Dim tag As Match = Regex.Match(Html, "<(\w+)\b[^>]*\sid=""" & id & """[^>]*>(.*?)</\1>", RegexOptions.Singleline)
        Return WebUtility.HtmlDecode(tag.Groups(2).Value).Trim()
    End Function

    ''' <summary>The messages the server asked ShowError to show (its scripts follow the head's).</summary>
    Public Function Messages() As List(Of String)
        ' Scans only after </head> and throws if there is none. It collects the second,
        ' single-quoted argument of each ShowError call, with backslash escapes kept as written.
        Return Regex.Matches(Html.Substring(Html.IndexOf("</head>")), "ShowError\('[^']*',\s*'((?:[^'\\]|\\.)*)'\)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
    End Function
End Class
