''' <summary>
''' A tree item with a checked flag and text. Only non-child items own a sub-item collection.
''' </summary>
Public Class zenrazoTreeContent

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
    ''' <summary>
    ''' Fixed at construction with no setter, so it always agrees with whether a sub-item collection
    ''' exists.
    ''' </summary>
    Public ReadOnly Property IsChild() As Boolean
        Get
            Return boolIsChild
        End Get
    End Property
    Public Property Text() As String
        Get
            ' Guarded so that Text never returns Nothing.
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
    Public Sub PopulateFromXML(ByVal XML As String)
        If XML Is Nothing Then Exit Sub

    End Sub
    Public Function StoreToXML() As String

        Return String.Empty
    End Function


    Public Sub New(ByVal ThisIsChecked As Boolean, _
                   ByVal ThisIsChild As Boolean, _
                   ByVal ThisText As String)
        Me.boolChecked = ThisIsChecked
        Me.boolIsChild = ThisIsChild
        ' Child items get no sub-item collection, so code reading colSubTree must check IsChild
        ' first.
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
