Imports Xunit
Imports zenveLia

Public Class FileDialogsTests

    ''' <summary>
    ''' The last dot splits the name from the extension, so "a.b.PsD" gives "a.b" and "PsD" with its
    ''' case kept. A bare drive gives "x:" with an empty name and extension, and ".cfg" gives an
    ''' empty name.
    ''' </summary>
    <Theory>
    <InlineData("x:\ДИР001\Тест.расш", "x:\ДИР001", "Тест", "расш")>
    <InlineData("\\Файл_сервер\ДИР001\a.b.PsD", "\\Файл_сервер\ДИР001", "a.b", "PsD")>
    <InlineData("x:\", "x:", "", "")>
    <InlineData("x:\dir\.cfg", "x:\dir", "", "cfg")>
    Public Sub ParseFullFileNameSplitsFolderNameAndExtension(FullName As String, Folder As String, Name As String, Extension As String)
        Dim Parts() As String = Nothing
        FileDialogs.ParseFullFileName(FullName, Parts)
        Assert.Equal(New String() {Folder, Name, Extension}, Parts)
    End Sub

    ''' <summary>
    ''' These are refused: a path with no drive, a UNC path with an empty folder, a "*" in the
    ''' folder and a two-letter drive.
    ''' </summary>
    <Theory>
    <InlineData("\dir\f.ext")>
    <InlineData("\\Server\\f.ext")>
    <InlineData("x:\a*b\f.ext")>
    <InlineData("ab:\f.ext")>
    Public Sub ParseFullFileNameRefusesBadNamesAndLeavesTheParts(FullName As String)
        Dim Parts() As String = {"kept"}
        Assert.Throws(Of Exception)(Sub() FileDialogs.ParseFullFileName(FullName, Parts))
        ' The check fails before the parts are written, so the caller's array is untouched.
        Assert.Equal(New String() {"kept"}, Parts)
    End Sub

    ''' <summary>
    ''' A trailing dot stays, and a name with "*" in its folder comes back whole instead of
    ''' throwing.
    ''' </summary>
    <Theory>
    <InlineData("C:\a\b.txt", "C:\a\b")>
    <InlineData("C:\a\name.", "C:\a\name.")>
    <InlineData("C:\a*\b.txt", "C:\a*\b.txt")>
    Public Sub GetFileNameWithoutExtensionDropsOnlyTheExtension(FullName As String, Expected As String)
        Assert.Equal(Expected, FileDialogs.GetFileNameWithoutExtension(FullName))
    End Sub

    <Fact>
    Public Sub GetTempFileNameGivesAFreeNameInTheFolder()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(Folder)
        ' The name lies in the given folder, ends in ".tmp" and does not exist yet.
        Dim First As String = FileDialogs.GetTempFileName(Folder)
        Assert.StartsWith(Folder & "\", First)
        Assert.EndsWith(".tmp", First)
        ' Once the first file exists, the next call must pick another name.
        IO.File.WriteAllText(First, String.Empty)
        Dim Second As String = FileDialogs.GetTempFileName(Folder)
        Assert.NotEqual(First, Second)
        Assert.False(IO.File.Exists(Second))
        ' A folder that does not exist makes the call throw.
        Assert.Throws(Of Exception)(Function() FileDialogs.GetTempFileName(IO.Path.Combine(Folder, "missing")))
    End Sub

End Class

Public Class ComZenveLiaTests

    <Fact>
    Public Sub ComParseFullFileNameReplacesTheCallersArray()
        Dim Parts() As String = {"old"}
        ' The array is replaced through the by-reference argument, so {"old"} becomes the three
        ' parts.
        Call New ComZenveLia().ComParseFullFileName("x:\dir\f.ext", Parts)
        Assert.Equal(New String() {"x:\dir", "f", "ext"}, Parts)
    End Sub

    <Fact>
    Public Sub ComGetFileNamesListsTheMatchesOrEmptiesTheArray()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "sub"))
        IO.File.WriteAllText(IO.Path.Combine(Folder, "a.txt"), "a")
        IO.File.WriteAllText(IO.Path.Combine(Folder, "b.dat"), "b")
        IO.File.WriteAllText(IO.Path.Combine(Folder, "sub", "c.txt"), "c")
        Dim Library As New ComZenveLia
        Dim Names() As String = Nothing
        ' Without recursion only a.txt matches "*.txt" and is given as a full path; b.dat falls
        ' outside the mask.
        Library.ComGetFileNames(Folder, False, New String() {"*.txt"}, Names)
        Assert.Equal(New String() {IO.Path.Combine(Folder, "a.txt")}, Names)
        ' With recursion sub\c.txt is added, which gives 2 names.
        Library.ComGetFileNames(Folder, True, New String() {"*.txt"}, Names)
        Assert.Equal(2, Names.Length)
        ' No match leaves an empty array rather than Nothing, since Assert.Empty needs an array to
        ' check.
        Library.ComGetFileNames(Folder, True, New String() {"*.none"}, Names)
        Assert.Empty(Names)
    End Sub

End Class
