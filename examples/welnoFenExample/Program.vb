Imports welnoFen

''' <summary>
''' Starts the GIS engine, opens the database given by its .gdb file, prints the names and sizes
''' of its layouts and closes both. Argument: the .gdb file.
''' </summary>
Module Program
    Sub Main(ByVal Args() As String)
        Dim Engine As New zenrazoGDBEngine
        Dim Database As New zenrazoGDB
        Database.OpenGDB(Args(0))
        ' A refused database leaves zenrazoGDB.GDB empty: there is nothing to list.
        If zenrazoGDB.GDB IsNot Nothing Then
            For Each Layout As GDBEngineLib.GDBLayout In zenrazoGDB.GDB.Layouts
                Console.WriteLine(Layout.Name & ": " & Layout.Width & " x " & Layout.Height & " cm")
            Next
        End If
        Database.CloseGDB()
        Engine.CloseGDBEngine()
    End Sub
End Module
