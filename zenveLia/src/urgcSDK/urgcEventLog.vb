Namespace Global.urgcSDK

    ''' <summary>
    ''' A text log: StartLog begins the file anew with a first line, LogEvent adds a line with the
    ''' time.
    ''' </summary>
    Public Class urgcEventLog

        Private strFileName As String

        Public Sub StartLog(ByVal FileName As String, ByVal Message As String)
            strFileName = FileName
            IO.File.WriteAllText(strFileName, Message & vbCrLf)
        End Sub

        Public Sub LogEvent(ByVal Title As String, ByVal Message As String)
            IO.File.AppendAllText(strFileName, Now.ToString & " " & Title & " " & Message & vbCrLf)
        End Sub

    End Class

End Namespace
