''' <summary>
''' Page download and text helpers that the program calls bare through Imports LinkBase.
''' </summary>
Public Module HttpFunctions

    ''' <summary>
    ''' Downloads url within seconds and decodes it with charset. An empty charset takes the one
    ''' the response or the page names, else UTF-8. Worker threads call this, so any failure
    ''' gives "".
    ''' </summary>
    Public Function GetHttpPage(ByVal url As String, ByVal charset As String, ByVal seconds As Integer) As String
        Try
            Dim req As HttpWebRequest = WebRequest.Create(url)
            req.Timeout = seconds * 1000
            req.ReadWriteTimeout = seconds * 1000
            Using res As HttpWebResponse = req.GetResponse(), ms As New IO.MemoryStream
                res.GetResponseStream().CopyTo(ms)
                Dim data() As Byte = ms.ToArray()
                If charset = "" Then
                    Dim m As Match = Regex.Match(res.ContentType + " " + Encoding.ASCII.GetString(data), "charset\s*=\s*[""']?([\w-]+)", RegexOptions.IgnoreCase)
                    charset = IIf(m.Success, m.Groups(1).Value, "utf-8")
                End If
                Return Encoding.GetEncoding(charset).GetString(data)
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The text between the first start and the next end after it; "" when either is missing.
    ''' </summary>
    Public Function GetMemo(ByVal text As String, ByVal start As String, ByVal [end] As String) As String
        Dim i As Integer = InStr(text, start)
        If i = 0 Then Return ""
        i += Len(start)
        Dim j As Integer = InStr(i, text, [end])
        If j = 0 Then Return ""
        Return Mid(text, i, j - i)
    End Function

End Module
