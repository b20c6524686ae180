Namespace Global.urgcSDK

    Public Module Raster

        ''' <summary>
        ''' Writes the image on the clipboard to BMPFileName, replacing the file if it exists.
        ''' </summary>
        Public Sub WriteClipboardToBMP(ByVal BMPFileName As String)
            Dim ClipboardImage As Image = Clipboard.GetImage()
            If ClipboardImage Is Nothing Then
                Throw New System.Exception("В буфере обмена нет изображения.")
            End If
            ' A stream, because GDI+ opens a path by itself and does not map backslashes.
            Using BMPStream As New IO.FileStream(BMPFileName, IO.FileMode.Create)
                ClipboardImage.Save(BMPStream, Imaging.ImageFormat.Bmp)
            End Using
        End Sub

    End Module

End Namespace
