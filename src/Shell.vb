Module Shell
    ''' <summary>
    ''' The picture that a file holds: an image file gives itself, an .mp3, .wma or .flac file its
    ''' embedded cover. Nothing when there is no such file or it holds no picture.
    ''' </summary>
    Public Function GetFileThumbnail(fileName As String) As Image
        If Not File.Exists(fileName) Then Return Nothing

        Select Case Path.GetExtension(fileName).ToLowerInvariant()
            Case ".mp3", ".wma", ".flac"
                Using media As TagLib.File = TagLib.File.Create(fileName)
                    Dim picture As TagLib.IPicture = media.Tag.Pictures.FirstOrDefault()
                    Return If(picture Is Nothing, Nothing, ToImage(picture.Data.Data))
                End Using
            Case Else
                Return ToImage(File.ReadAllBytes(fileName))
        End Select
    End Function

    ' Nothing when the data is no image.
    Private Function ToImage(data As Byte()) As Image
        Try
            Return Image.FromStream(New MemoryStream(data))
        Catch exc As ArgumentException
            Return Nothing
        End Try
    End Function
End Module
