<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectFiles
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label
        Me.ButtonSomeFiles = New System.Windows.Forms.Button
        Me.ButtonAllFiles = New System.Windows.Forms.Button
        Me.CheckBoxAllSubfolders = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Либо:"
        '
        'ButtonSomeFiles
        '
        Me.ButtonSomeFiles.Location = New System.Drawing.Point(12, 12)
        Me.ButtonSomeFiles.Name = "ButtonSomeFiles"
        Me.ButtonSomeFiles.Size = New System.Drawing.Size(258, 21)
        Me.ButtonSomeFiles.TabIndex = 2
        Me.ButtonSomeFiles.Text = "Несколько файлов в пределах одной папки"
        Me.ButtonSomeFiles.UseVisualStyleBackColor = True
        '
        'ButtonAllFiles
        '
        Me.ButtonAllFiles.Location = New System.Drawing.Point(12, 52)
        Me.ButtonAllFiles.Name = "ButtonAllFiles"
        Me.ButtonAllFiles.Size = New System.Drawing.Size(258, 21)
        Me.ButtonAllFiles.TabIndex = 3
        Me.ButtonAllFiles.Text = "Все файлы в папке"
        Me.ButtonAllFiles.UseVisualStyleBackColor = True
        '
        'CheckBoxAllSubfolders
        '
        Me.CheckBoxAllSubfolders.AutoSize = True
        Me.CheckBoxAllSubfolders.Location = New System.Drawing.Point(39, 79)
        Me.CheckBoxAllSubfolders.Name = "CheckBoxAllSubfolders"
        Me.CheckBoxAllSubfolders.Size = New System.Drawing.Size(156, 17)
        Me.CheckBoxAllSubfolders.TabIndex = 4
        Me.CheckBoxAllSubfolders.Text = "... и во всех её подпапках"
        Me.CheckBoxAllSubfolders.UseVisualStyleBackColor = True
        '
        'frmSelectFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 105)
        Me.Controls.Add(Me.CheckBoxAllSubfolders)
        Me.Controls.Add(Me.ButtonAllFiles)
        Me.Controls.Add(Me.ButtonSomeFiles)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectFiles"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Выберите файлы"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonSomeFiles As System.Windows.Forms.Button
    Friend WithEvents ButtonAllFiles As System.Windows.Forms.Button
    Friend WithEvents CheckBoxAllSubfolders As System.Windows.Forms.CheckBox
End Class
