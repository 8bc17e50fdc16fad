''' <summary>
''' Turns an image into the base64 text of a PNG file, as the MIME parts of the .mht reports
''' embed it.
''' </summary>
Module ImageConverter

    Public Function ImageToBase64String(ByVal Image As Image) As String
        Using ms As New IO.MemoryStream
            Image.Save(ms, Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(ms.ToArray, Base64FormattingOptions.InsertLineBreaks)
        End Using
    End Function
End Module
