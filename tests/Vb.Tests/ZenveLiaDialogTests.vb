Imports System.Windows.Forms
Imports Xunit
Imports zenveLia

Public Class TreeDialogTests

    ''' <summary>
    ''' The tree has three levels: "Карта" holds "Слои", which holds "Дороги", and "Карта" also
    ''' holds "Легенда". Only "Дороги" has both checked and child set to true.
    ''' </summary>
    Private Const Tree As String =
        "<item checked=""true"" child=""false"" text=""Карта"">" &
        "<item checked=""false"" child=""false"" text=""Слои""><item checked=""true"" child=""true"" text=""Дороги"" /></item>" &
        "<item checked=""false"" child=""true"" text=""Легенда"" /></item>"

    <Fact>
    Public Sub TreeContentReadsAndWritesThreeLevels()
        Dim Root As New zenrazoTreeContent(False, False, Nothing)
        Root.PopulateFromXML(Tree)
        Dim Layers As zenrazoTreeContent = Root.SubTree(0), Roads As zenrazoTreeContent = Layers.SubTree(0)
        Assert.True(Root.Checked)
        Assert.Equal({"Слои", "Легенда"}, Root.SubTree.Select(Function(Item) Item.Text))
        Assert.False(Layers.IsChild)
        Assert.Equal("Дороги", Roads.Text)
        Assert.True(Roads.Checked)
        Assert.True(Roads.IsChild)
        ' A leaf's SubTree is Nothing rather than an empty list.
        Assert.Null(Roads.SubTree)
        Assert.True(Root.SubTree(1).IsChild)
        ' Storing the tree back gives XML equal to the input.
        Assert.True(XNode.DeepEquals(XElement.Parse(Tree), XElement.Parse(Root.StoreToXML)))
    End Sub

    Private Shared Function Find(Of T As Control)(Dialog As Form, Text As String) As T
        ' Only the form's direct controls are searched. Nothing as the text matches any control,
        ' and Single fails unless exactly one control matches.
        Return Dialog.Controls.OfType(Of T).Single(Function(Item) Text Is Nothing OrElse Item.Text = Text)
    End Function

    <Fact>
    Public Sub TreeViewShowsTheTreeAndHandsBackTheCheckMarks()
        Using Dialog As New zenrazoTreeView With {.TreeContent = Tree}
            Dialog.Show()
            ' The top node is "Карта", so three Nodes(0) steps reach "Дороги".
            Dim Roads As TreeNode = Find(Of TreeView)(Dialog, Nothing).Nodes(0).Nodes(0).Nodes(0)
            Assert.Equal("Дороги", Roads.Text)
            Assert.True(Roads.Checked)
            Roads.Checked = False
            Find(Of Button)(Dialog, "Выбрать").PerformClick()
            Assert.Equal(DialogResult.OK, Dialog.DialogResult)
            ' "Дороги" is the only item with checked and child both true, so the Replace changes
            ' just its check mark, the one the test cleared.
            Assert.Equal(Tree.Replace("checked=""true"" child=""true""", "checked=""false"" child=""true"""),
                         XElement.Parse(Dialog.TreeContent).ToString(SaveOptions.DisableFormatting))
        End Using
    End Sub

    <Fact>
    Public Sub TreeViewCancelKeepsTheTreeContent()
        Dim Dialog As New zenrazoTreeView With {.TreeContent = Tree}
        Dialog.Show()
        Find(Of TreeView)(Dialog, Nothing).Nodes(0).Checked = False
        Find(Of Button)(Dialog, "Отмена").PerformClick()
        ' Unchecking the root and cancelling leaves TreeContent equal to the original string.
        Assert.Equal(Tree, Dialog.TreeContent)
    End Sub

    <Fact>
    Public Sub CancellingTheFilePickShowsAMessageAndKeepsTheFormOpen()
        Using Picker As New frmSelectFiles
            Picker.Show()
            ' The timer closes the modal windows the click opens, and the error message is the
            ' last of them.
            Dim Captions = CloseModalWindows(Sub() Find(Of Button)(Picker, "Несколько файлов в пределах одной папки").PerformClick())
            Assert.Equal("Ошибка", Captions.Last)
            Assert.True(Picker.Visible)
            ' The form stays open with no files selected.
            Assert.Empty(Picker.SelectedFiles)
        End Using
    End Sub

    <Fact>
    Public Sub TableDialogAcceptReturnsOK()
        Using Dialog As New frmTableViewTwoStrings
            Dialog.Show()
            Find(Of Button)(Dialog, "Принять").PerformClick()
            Assert.Equal(DialogResult.OK, Dialog.DialogResult)
        End Using
    End Sub

End Class
