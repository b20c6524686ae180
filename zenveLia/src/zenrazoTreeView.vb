Imports zenrazoSDK.Trees

Public Class zenrazoTreeView

  Public TreeContent As String
  Private objTree As TrainOfTrainsOfTrainsOfStrings

  Private Sub PopulateTreeControl(ByVal Content As String, ByVal StartNode As TreeNodeCollection)
    If Content = String.Empty Then Exit Sub
    Dim Root As New zenrazoTreeContent(False, False, String.Empty)
    Root.PopulateFromXML(Content)
    AddTreeNode(Root, StartNode)
  End Sub

  ''' <summary>
  ''' Adds a node for Item, with its sub-items under it. The node's Tag holds the item, so that a
  ''' check mark changed in the tree reaches the item.
  ''' </summary>
  Private Sub AddTreeNode(ByVal Item As zenrazoTreeContent, ByVal Nodes As TreeNodeCollection)
    Dim Node As TreeNode = Nodes.Add(Item.Text)
    Node.Tag = Item
    Node.Checked = Item.Checked
    If Not Item.IsChild Then
      For Each SubItem As zenrazoTreeContent In Item.SubTree
        AddTreeNode(SubItem, Node.Nodes)
      Next
    End If
  End Sub

  Private Sub TreeViewControl_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeViewControl.AfterCheck
    CType(e.Node.Tag, zenrazoTreeContent).Checked = e.Node.Checked
  End Sub

  Private Sub ButtonChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChoose.Click
    ' The first node holds the root item, which carries the check marks of the whole tree.
    If TreeViewControl.Nodes.Count > 0 Then
      TreeContent = CType(TreeViewControl.Nodes(0).Tag, zenrazoTreeContent).StoreToXML
    End If
    Me.DialogResult = DialogResult.OK
  End Sub

  Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
    Me.Close()
  End Sub

  Private Sub zenrazoTreeView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If TreeContent Is Nothing Then TreeContent = String.Empty

    ' The tree stays hidden while its nodes are cleared and rebuilt.
    TreeViewControl.Hide()
    TreeViewControl.Nodes.Clear()
    PopulateTreeControl(TreeContent, TreeViewControl.Nodes)
    TreeViewControl.Show()


  End Sub

  Private Sub zenrazoTreeView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    Dim minFormSize As Size

    minFormSize = New Size
    With minFormSize
      .Width = 300
      .Height = 300
    End With
    ' Assigning Me.Size here raises Resize again; the nested call finds the size already clamped
    ' to 300 and changes nothing.
    If Me.Size.Width < minFormSize.Width Then Me.Size = New Size(minFormSize.Width, Me.Size.Height)
    If Me.Size.Height < minFormSize.Height Then Me.Size = New Size(Me.Size.Width, minFormSize.Height)


    ' Offsets match the designer layout at 300x300: tree 268x223, buttons at y 241, Cancel at x
    ' 176.
    Me.TreeViewControl.Size = New Size(Me.Size.Width - 32, Me.Size.Height - 77)
    Me.ButtonChoose.Location = New Point(12, Me.Size.Height - 59)
    Me.ButtonCancel.Location = New Point(Me.Size.Width - 124, Me.Size.Height - 59)

    'Назначаем минимальный размер всей форме
  End Sub

End Class
