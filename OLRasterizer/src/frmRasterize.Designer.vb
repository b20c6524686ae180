<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRasterize
	Inherits System.Windows.Forms.Form

	'Форма переопределяет dispose для очистки списка компонентов.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Является обязательной для конструктора форм Windows Forms
	Private components As System.ComponentModel.IContainer

	'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
	'Для ее изменения используйте конструктор форм Windows Form.  
	'Не изменяйте ее в редакторе исходного кода.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboLayouts = New System.Windows.Forms.ComboBox()
        Me.ButtonSelectGDB = New System.Windows.Forms.Button()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.TxtResolution = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButtonRasterize = New System.Windows.Forms.Button()
        Me.CheckBoxSlower = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Выберите макет:"
        '
        'ComboLayouts
        '
        Me.ComboLayouts.FormattingEnabled = True
        Me.ComboLayouts.Location = New System.Drawing.Point(12, 25)
        Me.ComboLayouts.Name = "ComboLayouts"
        Me.ComboLayouts.Size = New System.Drawing.Size(291, 21)
        Me.ComboLayouts.TabIndex = 1
        '
        'ButtonSelectGDB
        '
        Me.ButtonSelectGDB.Location = New System.Drawing.Point(12, 59)
        Me.ButtonSelectGDB.Name = "ButtonSelectGDB"
        Me.ButtonSelectGDB.Size = New System.Drawing.Size(163, 25)
        Me.ButtonSelectGDB.TabIndex = 2
        Me.ButtonSelectGDB.Text = "Выбрать ГБД"
        Me.ButtonSelectGDB.UseVisualStyleBackColor = True
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.ControlText
        Me.Line1.Location = New System.Drawing.Point(10, 109)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(160, 1)
        Me.Line1.TabIndex = 4
        Me.Line1.Text = "Label2"
        '
        'TxtResolution
        '
        Me.TxtResolution.Location = New System.Drawing.Point(140, 93)
        Me.TxtResolution.Name = "TxtResolution"
        Me.TxtResolution.Size = New System.Drawing.Size(35, 20)
        Me.TxtResolution.TabIndex = 5
        Me.TxtResolution.Text = "300"
        Me.TxtResolution.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Разрешение в DPI"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonRasterize)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSlower)
        Me.GroupBox1.Location = New System.Drawing.Point(182, 46)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(121, 66)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'ButtonRasterize
        '
        Me.ButtonRasterize.Location = New System.Drawing.Point(8, 13)
        Me.ButtonRasterize.Name = "ButtonRasterize"
        Me.ButtonRasterize.Size = New System.Drawing.Size(107, 25)
        Me.ButtonRasterize.TabIndex = 1
        Me.ButtonRasterize.Text = "Растрировать"
        Me.ButtonRasterize.UseVisualStyleBackColor = True
        '
        'CheckBoxSlower
        '
        Me.CheckBoxSlower.AutoSize = True
        Me.CheckBoxSlower.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxSlower.Location = New System.Drawing.Point(8, 46)
        Me.CheckBoxSlower.Name = "CheckBoxSlower"
        Me.CheckBoxSlower.Size = New System.Drawing.Size(105, 17)
        Me.CheckBoxSlower.TabIndex = 0
        Me.CheckBoxSlower.Text = "с замедлением"
        Me.CheckBoxSlower.UseVisualStyleBackColor = True
        '
        'frmRasterize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(316, 125)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtResolution)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.ButtonSelectGDB)
        Me.Controls.Add(Me.ComboLayouts)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRasterize"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Добавление макета для растрирования"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ComboLayouts As System.Windows.Forms.ComboBox
	Friend WithEvents ButtonSelectGDB As System.Windows.Forms.Button
	Friend WithEvents Line1 As System.Windows.Forms.Label
	Friend WithEvents TxtResolution As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents ButtonRasterize As System.Windows.Forms.Button
	Friend WithEvents CheckBoxSlower As System.Windows.Forms.CheckBox

End Class
