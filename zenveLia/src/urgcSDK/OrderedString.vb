Namespace Global.urgcSDK

    ''' <summary>
    ''' Names in order: Prefix, a number zero-padded to NumberOfDigits, Postfix. The first name has
    ''' no number when FirstStringMustBeEmpty is set; NextNumber steps to the next name.
    ''' </summary>
    Public Class OrderedString

        Private intNumber As Integer = 0

        Public Property Prefix As String
        Public Property Postfix As String
        Public Property NumberOfDigits As Integer
        Public Property FirstStringMustBeEmpty As Boolean

        Public ReadOnly Property FullString() As String
            Get
                If intNumber = 0 AndAlso FirstStringMustBeEmpty Then Return Prefix & Postfix
                Return Prefix & CStr(intNumber).PadLeft(NumberOfDigits, "0"c) & Postfix
            End Get
        End Property

        Public Sub NextNumber()
            intNumber += 1
        End Sub

    End Class

End Namespace
