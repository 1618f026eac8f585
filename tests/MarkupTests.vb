Imports System.Globalization
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' The page's static markup comes from its string resource; the values the page class writes
''' between the slices must land inside the script strings that the slices open and close.
''' </summary>
Public Class MarkupTests
    Private Shared Function Head() As String
        Using client As New HttpClient()
            Dim html As String = client.GetStringAsync("http://127.0.0.1:8080/OP/OPBilling.aspx").Result
            Assert.EndsWith("</html>", html.TrimEnd())
            Return html.Substring(0, html.IndexOf("</head>"))
        End Using
    End Function

    <Fact>
    Public Sub DynamicValuesSitInsideTheirScriptStrings()
        Dim html As String = Head()
        Dim today As String = DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        Assert.Equal(today, Regex.Match(html, "\$\('#txttdate'\)\.val\('([^']*)'\);").Groups(1).Value)
        Assert.Equal("H01", Regex.Match(html, "var hoCode = '([^']*)';").Groups(1).Value)
    End Sub
End Class
