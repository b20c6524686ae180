Public Class frmTableViewTwoStrings
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Keeps the form at least 300 by 300 and fits the grid to it. For example, a 300 by 300 form
    ''' gives a 268 by 223 grid.
    ''' </summary>
    Private Sub frmTableViewTwoStrings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim smlSizeToSet As New Size 'С виду, так умолчальный конструктор.
        Dim winSizeToSet As New Size
        smlSizeToSet.Width = 300
        smlSizeToSet.Height = 300

        If Me.Size.Width < smlSizeToSet.Width Then Me.Size = New Size(smlSizeToSet.Width, Me.Size.Height)
        If Me.Size.Height < smlSizeToSet.Height Then Me.Size = New Size(Me.Size.Width, smlSizeToSet.Height)

        winSizeToSet.Width = Me.Size.Width
        winSizeToSet.Height = Me.Size.Height
        Me.DataGridViewTwoStrings.Size = New Size(winSizeToSet.Width - 32, winSizeToSet.Height - 77)
    End Sub
End Class
