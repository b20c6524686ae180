''' <summary>
''' Holds one node of a tree of checkable text items and turns it into XML and back. A node created
''' as a child has no SubTree and is written without sub-items. Any other node owns a collection
''' that StoreToXML writes recursively as nested item elements. PopulateFromXML rebuilds that
''' collection, taking each new item's child flag from its attribute before the item is filled.
''' </summary>
Public Class zenrazoTreeContent

    ''' <summary>
    ''' boolIsChild is set only by the constructor and has no setter, and it decides whether
    ''' colSubTree exists at all.
    ''' </summary>
    Private boolChecked As Boolean, boolIsChild As Boolean
    Private colSubTree As ObjectModel.Collection(Of zenrazoTreeContent)
    Private strText As String

    Public Property Checked() As Boolean
        Get
            Return boolChecked
        End Get
        Set(ByVal Boolean_Real As Boolean)
            boolChecked = Boolean_Real
        End Set
    End Property
    Public ReadOnly Property IsChild() As Boolean
        Get
            Return boolIsChild
        End Get
    End Property
    Public Property Text() As String
        Get
            If strText Is Nothing Then
                Return String.Empty
            Else
                Return strText
            End If
        End Get
        Set(ByVal String_Real As String)
            If String_Real Is Nothing Then
                strText = String.Empty
            Else
                strText = String_Real
            End If
        End Set
    End Property
    ''' <summary>
    ''' The sub-items; Nothing for a child item.
    ''' </summary>
    Public ReadOnly Property SubTree() As ObjectModel.Collection(Of zenrazoTreeContent)
        Get
            Return colSubTree
        End Get
    End Property
    ''' <summary>
    ''' Reads this item and its sub-items, at any depth, from the XML that StoreToXML writes: an
    ''' element item with the attributes checked, child and text, and an item element for each
    ''' sub-item. IsChild stays as constructed.
    ''' </summary>
    Public Sub PopulateFromXML(ByVal XML As String)
        If XML Is Nothing Then Exit Sub
        Dim Element As XElement = XElement.Parse(XML)
        ' StoreToXML writes Booleans as "true" or "false", and CBool accepts both spellings.
        Me.Checked = CBool(Element.@checked)
        Me.Text = Element.@text
        ' A child node's colSubTree is Nothing, so any item elements under it are skipped rather
        ' than added.
        If Not IsChild Then
            colSubTree.Clear()
            For Each SubElement As XElement In Element.<item>
                Dim SubItem As New zenrazoTreeContent(False, CBool(SubElement.@child), String.Empty)
                SubItem.PopulateFromXML(SubElement.ToString)
                colSubTree.Add(SubItem)
            Next
        End If
    End Sub
    Public Function StoreToXML() As String
        ' Text is never Nothing here, because its getter maps Nothing to String.Empty.
        Dim Element As XElement = <item checked=<%= Checked %> child=<%= IsChild %> text=<%= Text %>/>
        If Not IsChild Then
            For Each SubItem As zenrazoTreeContent In colSubTree
                ' Each sub-item's string is parsed back into an element so it nests as markup
                ' instead of being added as escaped text.
                Element.Add(XElement.Parse(SubItem.StoreToXML))
            Next
        End If
        Return Element.ToString
    End Function


    Public Sub New(ByVal ThisIsChecked As Boolean, _
                   ByVal ThisIsChild As Boolean, _
                   ByVal ThisText As String)
        Me.boolChecked = ThisIsChecked
        Me.boolIsChild = ThisIsChild
        ' For example, New(False, True, "a") gives a leaf whose SubTree returns Nothing.
        If ThisIsChild Then
            colSubTree = Nothing
        Else
            colSubTree = New ObjectModel.Collection(Of zenrazoTreeContent)
        End If
        If ThisText Is Nothing Then
            Me.strText = String.Empty
        Else
            Me.strText = ThisText
        End If
    End Sub

End Class
