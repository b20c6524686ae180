<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class zenrazoTreeView
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Me.ButtonChoose = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.TreeViewControl = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'ButtonChoose
        '
        Me.ButtonChoose.Location = New System.Drawing.Point(12, 241)
        Me.ButtonChoose.Name = "ButtonChoose"
        Me.ButtonChoose.Size = New System.Drawing.Size(100, 21)
        Me.ButtonChoose.TabIndex = 0
        Me.ButtonChoose.Text = "Выбрать"
        Me.ButtonChoose.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(180, 241)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 21)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Отмена"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'TreeViewControl
        '
        Me.TreeViewControl.CheckBoxes = True
        Me.TreeViewControl.Location = New System.Drawing.Point(12, 12)
        Me.TreeViewControl.Name = "TreeViewControl"
        Me.TreeViewControl.Size = New System.Drawing.Size(268, 223)
        Me.TreeViewControl.TabIndex = 2
        '
        'zenrazoTreeView
        '
        Me.AcceptButton = Me.ButtonChoose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(292, 274)
        Me.Controls.Add(Me.TreeViewControl)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonChoose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "zenrazoTreeView"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Выбор компонент"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChoose As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TreeViewControl As System.Windows.Forms.TreeView
End Class
