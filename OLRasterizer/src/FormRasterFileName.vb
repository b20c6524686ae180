' A dialog asks for a raster file name without path or extension, removes the characters Windows
' forbids in file names and caps the length at MaxLengthOfName. The caller sets MaxLengthOfName
' before FileName, because the setter truncates with the limit current at that moment. On Shown,
' the stored name is copied into the text box, and TextChanged keeps that box clean while the user
' types. OK saves the trimmed text, sets DialogResult to OK and hides the form, so FileName can
' still be read afterwards.
Imports System.Windows.Forms
Public Class FormRasterFileName

    '-----------
    'данные
    '-----------

    Private strFileName As String = String.Empty
    ''' <summary>
    ''' At the default of 0, Left returns an empty string, so FileName stays empty until a positive
    ''' limit is set.
    ''' </summary>
    Private intMaxLengthOfName As Integer = 0

    '------------------------
    'свойства и методы 
    '------------------------

    Public Property FileName() As String
        Get
            Return Microsoft.VisualBasic.Left(strFileName, intMaxLengthOfName)
        End Get
        Set(ByVal Value As String)
            strFileName = Value
            'убираем запрещенные символы
            Dim SymbolsDenied() As String = {"/", "\", ":", "*", "?", Chr(34), "<", ">", "|"}
            Dim intF As Integer
            For intF = 0 To SymbolsDenied.Length - 1
                ' Replace removes every occurrence at once, so this loop body runs at most once
                ' for each symbol.
                While strFileName.Contains(SymbolsDenied(intF))
                    strFileName = strFileName.Replace(SymbolsDenied(intF), String.Empty)
                End While
            Next
            'обрезаем до максимальной длины
            strFileName = Microsoft.VisualBasic.Left(strFileName, intMaxLengthOfName)
        End Set
    End Property


    Public Property MaxLengthOfName() As Integer
        Get
            Return intMaxLengthOfName
        End Get
        Set(ByVal Value As Integer)
            intMaxLengthOfName = Value
        End Set
    End Property

    Private Sub TextBoxFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFileName.TextChanged
        'запрещаем вводить знаки
        Dim SymbolsDenied() As String = {"/", "\", ":", "*", "?", Chr(34), "<", ">", "|"}
        Dim bolAfterReplace As Boolean
        Dim intF As Integer, strSymbolsProhibited As String = String.Empty
        bolAfterReplace = False
        For intF = 0 To SymbolsDenied.Length - 1
            While TextBoxFileName.Text.Contains(SymbolsDenied(intF))
                bolAfterReplace = True
                ' Assigning Text raises TextChanged again, so the handler re-enters with the
                ' already cleaned text before this loop continues.
                TextBoxFileName.Text = TextBoxFileName.Text.Replace(SymbolsDenied(intF), String.Empty)
            End While
            ' Builds the list shown in the message, " / \ : * ? "" < > |", one space before each
            ' symbol.
            strSymbolsProhibited = strSymbolsProhibited & " " & SymbolsDenied(intF)
        Next
        If bolAfterReplace = True Then zenveLia.Messages.ErrorMessage("Имя файла не должно содержать символов " & strSymbolsProhibited, String.Empty)

        'запрещаем вводить строку имени файла большей длины, чем указано в intMaxLengthOfName
        If TextBoxFileName.Text.Length > intMaxLengthOfName Then
            zenveLia.Messages.ErrorMessage("Имя файла не должно быть длиннее " & intMaxLengthOfName & " символов.", String.Empty)
            ' With a limit of 8, "raster_map01" (12 characters) becomes "raster_m".
            TextBoxFileName.Text = Microsoft.VisualBasic.Left(TextBoxFileName.Text, intMaxLengthOfName)
        End If
    End Sub

    Private Sub FormRasterFileName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'форма по центру экрана. 

        Me.Left = CInt((My.Computer.Screen.Bounds.Width - Me.Width) / 2)
        Me.Top = CInt((My.Computer.Screen.Bounds.Height - Me.Height) / 2)
    End Sub

    Private Sub FormRasterFileName_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Label1.Text = "Введите имя растрового файла (без пути и расширения) не длиннее " & intMaxLengthOfName & " символов:"
        TextBoxFileName.SelectAll()
        ' Replacing the selected text fills the box and passes the name through TextChanged
        ' filtering.
        TextBoxFileName.SelectedText = Microsoft.VisualBasic.Left(strFileName, intMaxLengthOfName)
        TextBoxFileName.Focus()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        TextBoxFileName.SelectAll()
        If TextBoxFileName.SelectedText.Trim.Length > 0 Then
            ' The text is trimmed, so a name of only spaces is rejected. The getter still cuts it
            ' to the limit.
            strFileName = TextBoxFileName.SelectedText.Trim
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' Hide rather than Close keeps the form and strFileName available to the caller.
            Me.Hide()
        Else
            zenveLia.Messages.ErrorMessage("Надо было задать непустое имя растрового файла. Попробуйте снова.", "Ошибка: не было задано имя файла")
        End If
    End Sub
End Class
