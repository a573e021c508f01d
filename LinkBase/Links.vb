''' <summary>
''' Checks whether a page links to the site in Url.
''' </summary>
Public Class Links
    Public Url As String
    ''' <summary>The download timeout in seconds.</summary>
    Public TryTime As Integer = 10

    Public Function GetHttpPage(ByVal url As String, ByVal charset As String) As String
        Return HttpFunctions.GetHttpPage(url, charset, TryTime)
    End Function

    ''' <summary>
    ''' Downloads url (with or without http://) and returns the anchor text of its first link to
    ''' the site in Url, or the href where that text is empty; "" when there is no such link or
    ''' the page can't be had.
    ''' </summary>
    Public Function CheckLinkDetail(ByVal url As String) As String
        Dim html As String = GetHttpPage("http://" + Replace(url, "http://", ""), "")
        For Each m As Match In Regex.Matches(html, "<a\s[^>]*href\s*=\s*[""']?([^""'\s>]+)[^>]*>(.*?)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Host(m.Groups(1).Value) = Host(Me.Url) Then
                Return IIf(Trim(m.Groups(2).Value) = "", m.Groups(1).Value, Trim(m.Groups(2).Value))
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The host of u, lowercased, without http:// and www.
    ''' </summary>
    Private Function Host(ByVal u As String) As String
        u = Split(Replace(LCase(Trim(u)), "http://", ""), "/")(0)
        If u.StartsWith("www.") Then u = u.Substring(4)
        Return u
    End Function
End Class
