Namespace Global.urgcSDK

    Public Module TextProcessing

        ''' <summary>
        ''' Replaces each character that a Windows file name may not hold (\ / : * ? " &lt; &gt; |
        ''' and control characters) by Replacement, so "c:" with an empty Replacement gives "c".
        ''' </summary>
        Public Function GetProperFileName(ByVal Text As String, ByVal Replacement As String) As String
            Dim Result As New System.Text.StringBuilder
            For Each Symbol As Char In Text
                If Symbol < " "c OrElse "\/:*?""<>|".IndexOf(Symbol) >= 0 Then
                    Result.Append(Replacement)
                Else
                    Result.Append(Symbol)
                End If
            Next
            Return Result.ToString
        End Function

    End Module

End Namespace
