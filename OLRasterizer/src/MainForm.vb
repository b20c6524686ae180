''' <summary>
''' The main window. Once shown, it opens the layout dialog for as long as each showing queues a
''' job, then rasterizes the queued jobs in order; its title tells the progress.
''' </summary>
Public Class MainForm
    Inherits Form

    Public Sub New()
        Me.Text = constAppTitle
    End Sub

    Public Sub TitleSay(ByVal Message As String)
        Me.Text = Message
        Me.Refresh()
    End Sub

    Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' ImageMagick's own name for its folder; without it no strip is converted.
        strIMExecutable = Environment.GetEnvironmentVariable("MAGICK_HOME")
        If strIMExecutable Is Nothing Then strIMExecutable = String.Empty
        Dim intJobsBefore As Integer
        Do
            intJobsBefore = colJobs.Count
            objRasterizeForm.ShowDialog()
        Loop While colJobs.Count > intJobsBefore
        ' Shown with ShowDialog, so closing them did not dispose them.
        objRasterizeForm.Dispose() : objRasterFileNameDialog.Dispose()
        For intJobCounter = 1 To colJobs.Count
            RasterizeLayout(colJobs(intJobCounter - 1))
        Next
    End Sub
End Class
