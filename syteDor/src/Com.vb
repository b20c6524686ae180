Public Module COM
    ''' <summary>
    ''' Destroy COM-object, correctly dereferencing all its references
    ''' </summary>
    ''' <param name="obj">COM-object</param>
    Public Sub ReleaseComObject(ByRef obj As Object)
        Dim RCOResultant As Integer = 0
        ' ReleaseComObject returns the remaining reference count, so the loop repeats until every
        ' reference this process holds is released.
        Do
            Try
                RCOResultant = Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            Catch ex As Exception

            End Try
        Loop While RCOResultant > 0
        obj = Nothing
    End Sub
End Module
