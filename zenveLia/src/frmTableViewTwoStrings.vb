''' <summary>
''' Keeps the window at least 300 by 300 pixels and resizes the grid so it tracks the window with a
''' fixed margin.
''' </summary>
Public Class frmTableViewTwoStrings
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub frmTableViewTwoStrings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim minFormSize As New Size 'С виду, так умолчальный конструктор.
        minFormSize.Width = 300
        minFormSize.Height = 300

        If Me.Size.Width < minFormSize.Width Then Me.Size = New Size(minFormSize.Width, Me.Size.Height)
        If Me.Size.Height < minFormSize.Height Then Me.Size = New Size(Me.Size.Width, minFormSize.Height)

        ' For example, an 800 by 600 form gives a 768 by 523 grid.
        Me.DataGridViewTwoStrings.Size = New Size(Me.Size.Width - 32, Me.Size.Height - 77)
    End Sub
End Class
