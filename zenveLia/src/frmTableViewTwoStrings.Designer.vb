<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTableViewTwoStrings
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
        Me.DataGridViewTwoStrings = New System.Windows.Forms.DataGridView
        Me.ColumnOriginal = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonAccept = New System.Windows.Forms.Button
        CType(Me.DataGridViewTwoStrings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewTwoStrings
        '
        Me.DataGridViewTwoStrings.AllowUserToAddRows = False
        Me.DataGridViewTwoStrings.AllowUserToDeleteRows = False
        Me.DataGridViewTwoStrings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTwoStrings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnOriginal, Me.Column2})
        Me.DataGridViewTwoStrings.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewTwoStrings.Name = "DataGridViewTwoStrings"
        Me.DataGridViewTwoStrings.Size = New System.Drawing.Size(268, 215)
        Me.DataGridViewTwoStrings.TabIndex = 0
        '
        'ColumnOriginal
        '
        Me.ColumnOriginal.HeaderText = "Оригинал"
        Me.ColumnOriginal.Name = "ColumnOriginal"
        Me.ColumnOriginal.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "Результат"
        Me.Column2.Name = "Column2"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(180, 233)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 21)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Отмена"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonAccept
        '
        Me.ButtonAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonAccept.Location = New System.Drawing.Point(12, 233)
        Me.ButtonAccept.Name = "ButtonAccept"
        Me.ButtonAccept.Size = New System.Drawing.Size(100, 21)
        Me.ButtonAccept.TabIndex = 2
        Me.ButtonAccept.Text = "Принять"
        Me.ButtonAccept.UseVisualStyleBackColor = True
        '
        'frmTableViewTwoStrings
        '
        Me.AcceptButton = Me.ButtonAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.ButtonAccept)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.DataGridViewTwoStrings)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTableViewTwoStrings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Редактирование строк"
        CType(Me.DataGridViewTwoStrings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewTwoStrings As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonAccept As System.Windows.Forms.Button
    Friend WithEvents ColumnOriginal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
