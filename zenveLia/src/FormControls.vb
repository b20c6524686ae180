Public Module FormControls
    ''' <summary>Обрезает текст в текстовом окне sender, если он больше intMaxTextLength и выводит сообщение об этом.</summary>
    ''' <example>MaxTextLength(MaskedTextBox1, 3) и текст в текстовом окне <strong><c>12345678</c></strong> обрежется до <strong><c>123</c></strong> и не расширяется при переходе на другую строку.</example>
    ''' <remarks></remarks>
    ''' <history>
    ''' 01/09/2010 id 7.4.1
    ''' <para>Не работает обрезание текста для старых версий текстбоксов. Например, textbox v.7.1</para>
    ''' </history>
    Public Sub MaxTextLength(ByVal sender As TextBox, ByVal intMaxTextLength As Integer)
        ' Nothing happens when the text is within the limit, so no warning is shown. If this runs
        ' from a TextChanged handler, the assignment raises the event again, but the trimmed text
        ' is no longer over the limit, so the second pass stops.
        If sender.Text.Length > intMaxTextLength Then
            ' A limit of 0 clears the text. A negative limit makes Left throw.
            sender.Text = Microsoft.VisualBasic.Left(sender.Text, intMaxTextLength)
            Messages.WarningMessage("Длина текста в этом поле не должна превышать " & intMaxTextLength & " символов", "Предупреждение")
        End If
    End Sub
End Module
