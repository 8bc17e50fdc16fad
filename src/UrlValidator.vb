Imports System.Net

Module UrlValidator

    Public Function IsUrlValid(ByVal url As String) As Boolean
        If url.ToLower().StartsWith("www.") Then
            url = "http://" & url
        End If
        Dim respReader As HttpWebResponse = Nothing
        Try
            Dim req As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            ' GetResponse throws for error status codes and failed connections, so only a
            ' successful response reaches Return True. A non-HTTP scheme fails the DirectCast and
            ' also returns False.
            respReader = DirectCast(req.GetResponse(), HttpWebResponse)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If respReader IsNot Nothing Then
                respReader.Close()
            End If
        End Try
    End Function

End Module
