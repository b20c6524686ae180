''' <summary>
''' Shows system-modal message boxes for errors, warnings and information. Each routine fills in a
''' default title and a generic "contact the developer" text when the caller passes an empty string.
''' Because VB string equality treats Nothing as equal to String.Empty, a Nothing argument also gets
''' the default.
''' </summary>
Public Module Messages
    Public Sub ErrorMessage(ByVal Message As String, ByVal Title As String) 'ErrorMessage
        If Title = String.Empty Then Title = "Ошибка"
        If Message = String.Empty Then Message = _
                        "Недокументированная ошибка. " & _
                        "Свяжитесь с разработчиком."
        MsgBox(Message, MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Title)
    End Sub
    ''' <summary>
    ''' FirstTime lets a caller that hits the same failure repeatedly show the box only on the first
    ''' occurrence; when it is False nothing is shown.
    ''' </summary>
    Public Sub ErrorMessageOnce(ByVal Message As String, ByVal Title As String, ByVal FirstTime As Boolean) 'ErrorMessageOnce
        If Title = String.Empty Then Title = "Ошибка"
        If Message = String.Empty Then Message = _
                        "Недокументированная ошибка. " & _
                        "Свяжитесь с разработчиком."
        If FirstTime Then MsgBox(Message, MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Title)
    End Sub
    Public Sub WarningMessage(ByVal Message As String, ByVal Title As String) 'WarningMessage
        If Title = String.Empty Then Title = "Предупреждение"
        If Message = String.Empty Then Message = _
                        "Недокументированное предупреждение. " & _
                        "Свяжитесь с разработчиком."
        ' Critical (16) Or Question (32) gives 48, the same value as MsgBoxStyle.Exclamation, so
        ' the box shows that icon.
        MsgBox(Message, MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, Title)
    End Sub
    Public Sub InfoMessage(ByVal Message As String, ByVal Title As String) 'InfoMessage
        If Title = String.Empty Then Title = "Сообщение"
        If Message = String.Empty Then Message = _
                        "Недокументированное сообщение. " & _
                        "Свяжитесь с разработчиком."
        MsgBox(Message, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, Title)
    End Sub
End Module
