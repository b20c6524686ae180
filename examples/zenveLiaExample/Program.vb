''' <summary>
''' Calls zenveLia through its COM face, late bound as a COM client does: splits a full file name
''' and lists the files of a folder that match a mask.
''' Arguments: a full file name such as x:\maps\City.gdb, a folder, a mask such as *.gdb.
''' </summary>
Module Program
    Sub Main(ByVal Args() As String)
        Dim Library As Object = CreateObject("zenveLia.ComZenveLia")
        Dim Parts() As String = Nothing
        Library.ComParseFullFileName(Args(0), Parts)
        Console.WriteLine("Folder: " & Parts(0) & ", name: " & Parts(1) & ", extension: " & Parts(2))
        Dim FileNames() As String = {}
        Library.ComGetFileNames(Args(1), False, New String() {Args(2)}, FileNames)
        For Each FileName As String In FileNames
            Console.WriteLine(FileName)
        Next
    End Sub
End Module
