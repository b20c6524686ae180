''' <summary>
''' Each check throws an Exception with a message on the first rule broken and returns normally
''' otherwise.
''' </summary>
Public Module Validation

    ''' <summary>
    ''' Test integer for some restrictions
    ''' </summary>
    ''' <param name="IntegerToTest">Integer to test</param>
    ''' <param name="MinValue">Minimal allowed integer value</param>
    ''' <param name="MaxValue">Maximal allowed integer value</param>
    ''' <param name="NegativeAllowed">Is negative integer value allowed</param>
    ''' <param name="ZeroAllowed">Is zero value allowed</param>
    Public Sub TestIntegerForRestrictions( _
                                        ByVal IntegerToTest As Integer, _
                                        ByVal MinValue As Integer, _
                                        ByVal MaxValue As Integer, _
                                        ByVal NegativeAllowed As Boolean, _
                                        ByVal ZeroAllowed As Boolean _
                                    )
        ' Bounds are checked before sign and zero, so with MinValue 0 a negative value reports the
        ' minimum rather than the sign rule. NegativeAllowed only matters when MinValue is below
        ' zero, and ZeroAllowed only when zero lies inside the range.
        If IntegerToTest < MinValue Then
            Throw New Exception("Не достигнуто минимальное значение: " & MinValue & "")
        End If
        If IntegerToTest > MaxValue Then
            Throw New Exception("Превышено максимальное значение: " & MaxValue & "")
        End If
        If IntegerToTest < 0 And Not NegativeAllowed Then
            Throw New Exception("Число не должно быть отрицательным")
        End If
        If IntegerToTest = 0 And Not ZeroAllowed Then
            Throw New Exception("Нуль не допускается")
        End If
    End Sub

    ''' <summary>
    ''' Validate some string as integer
    ''' </summary>
    ''' <param name="Text">String to validate</param>
    ''' <param name="MinValue">Minimal allowed integer value</param>
    ''' <param name="MaxValue">Maximal allowed integer value</param>
    ''' <param name="NegativeAllowed">Is negative integer value allowed</param>
    ''' <param name="ZeroAllowed">Is zero value allowed</param>
    Public Sub ValidInputAsInteger( _
                                        ByVal Text As String, _
                                        ByVal MinValue As Integer, _
                                        ByVal MaxValue As Integer, _
                                        ByVal NegativeAllowed As Boolean, _
                                        ByVal ZeroAllowed As Boolean _
                                    )
        ' Nothing and the empty string are rejected with separate messages, and neither reaches
        ' the conversion.
        If Text Is Nothing Then
            Throw New Exception("Текст не инициализирован")
        End If
        If Text.Length > 0 Then
            Dim InputAsInteger As Integer
            Try
                ' The implicit conversion follows Visual Basic rules, so fractional text is
                ' rounded rather than rejected. Text beyond the Integer range fails here and is
                ' reported as not a whole number, not as over the maximum.
                InputAsInteger = Text
            Catch ex As Exception
                Throw _
                    New Exception( _
                        "Текст не может быть интерпретирован как целое число" _
                    )
            End Try
            TestIntegerForRestrictions( _
                                        InputAsInteger, _
                                        MinValue, _
                                        MaxValue, _
                                        NegativeAllowed, _
                                        ZeroAllowed _
                                        )
        Else : Throw New Exception("Пустая строка не допускается")
        End If
    End Sub

    ''' <summary>
    ''' Test double for some restrictions
    ''' </summary>
    ''' <param name="DoubleToTest">Double to test</param>
    ''' <param name="MinValue">Minimal allowed real value</param>
    ''' <param name="MaxValue">Maximal allowed real value</param>
    ''' <param name="NegativeAllowed">Is negative real value allowed</param>
    ''' <param name="ZeroAllowed">Is zero value allowed</param>
    Public Sub TestDoubleForRestrictions( _
                                        ByVal DoubleToTest As Double, _
                                        ByVal MinValue As Double, _
                                        ByVal MaxValue As Double, _
                                        ByVal NegativeAllowed As Boolean, _
                                        ByVal ZeroAllowed As Boolean _
                                    )
        ' Same order as the integer version: bounds first, then sign, then zero.
        If DoubleToTest < MinValue Then
            Throw New Exception("Не достигнуто минимальное значение: " & MinValue & "")
        End If
        If DoubleToTest > MaxValue Then
            Throw New Exception("Превышено максимальное значение: " & MaxValue & "")
        End If
        If DoubleToTest < 0.0# And Not NegativeAllowed Then
            Throw New Exception("Число не должно быть отрицательным")
        End If
        ' Zero is compared exactly, so a tiny nonzero value such as 1E-300 passes even when
        ' ZeroAllowed is False.
        If DoubleToTest = 0.0# And Not ZeroAllowed Then
            Throw New Exception("Нуль не допускается")
        End If
    End Sub

    ''' <summary>
    ''' Validate some string as floating-point real value
    ''' </summary>
    ''' <param name="Text">String to validate</param>
    ''' <param name="MinValue">Minimal allowed real value</param>
    ''' <param name="MaxValue">Maximal allowed real value</param>
    ''' <param name="NegativeAllowed">Is negative real value allowed</param>
    ''' <param name="ZeroAllowed">Is zero value allowed</param>
    Public Sub ValidInputAsDouble( _
                                        ByVal Text As String, _
                                        ByVal MinValue As Double, _
                                        ByVal MaxValue As Double, _
                                        ByVal NegativeAllowed As Boolean, _
                                        ByVal ZeroAllowed As Boolean _
                                    )
        If Text Is Nothing Then
            Throw New Exception("Текст не инициализирован")
        End If
        If Text.Length > 0 Then
            Dim InputAsDouble As Double
            Try
                ' The conversion reads the decimal separator of the current culture, so the same
                ' text can pass on one machine and fail on another.
                InputAsDouble = Text
            Catch ex As Exception
                Throw _
                    New Exception( _
                        "Текст не может быть интерпретирован как вещественное число" _
                    )
            End Try
            TestDoubleForRestrictions( _
                                        InputAsDouble, _
                                        MinValue, _
                                        MaxValue, _
                                        NegativeAllowed, _
                                        ZeroAllowed _
                                        )
        Else : Throw New Exception("Пустая строка не допускается")
        End If
    End Sub

End Module
