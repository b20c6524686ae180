Imports syteDor

''' <summary>
''' Parses a date text (day.month.year) and prints it back, then checks a number text as a
''' positive real number up to 1000. Arguments: the date text, the number text.
''' </summary>
Module Program
    Sub Main(ByVal Args() As String)
        Dim ParsedDate As New zenrazoDate
        Try
            ParsedDate.ParseInputAsDate(Args(0), "ddmmyy", ".", 50)
            Console.WriteLine("Date: " & ParsedDate.AsString("ddmmyy", "-", 50))
        Catch ex As Exception
            Console.WriteLine("Date refused: " & ex.Message)
        End Try
        Try
            Validation.ValidInputAsDouble(Args(1), 0, 1000, False, False)
            Console.WriteLine("Number accepted: " & Args(1))
        Catch ex As Exception
            Console.WriteLine("Number refused: " & ex.Message)
        End Try
    End Sub
End Module
