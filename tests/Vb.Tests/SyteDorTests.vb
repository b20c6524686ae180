Imports Xunit
Imports syteDor

Public Class ValidationTests

    ''' <summary>
    ''' The range is -10 to 10 and both flags are False, and each row breaks one rule. "-20" is both
    ''' below the minimum and negative, yet it reports the minimum, so the range is checked before
    ''' the sign.
    ''' </summary>
    <Theory>
    <InlineData(Nothing, "Текст не инициализирован")>
    <InlineData("", "Пустая строка не допускается")>
    <InlineData("abc", "Текст не может быть интерпретирован как целое число")>
    <InlineData("-20", "Не достигнуто минимальное значение: -10")>
    <InlineData("11", "Превышено максимальное значение: 10")>
    <InlineData("-1", "Число не должно быть отрицательным")>
    <InlineData("0", "Нуль не допускается")>
    Public Sub ValidInputAsIntegerRefusesWithTheFirstBrokenRule(Text As String, Message As String)
        ' The third argument allows negatives and the fourth allows zero, as
        ' ValidInputsPassEveryCheck shows with "-3" and "0".
        Dim ex = Assert.Throws(Of Exception)(Sub() Validation.ValidInputAsInteger(Text, -10, 10, False, False))
        Assert.Equal(Message, ex.Message)
    End Sub

    ''' <summary>
    ''' The same rules apply to reals; the Nothing and empty-text rows are not repeated here.
    ''' </summary>
    <Theory>
    <InlineData("abc", "Текст не может быть интерпретирован как вещественное число")>
    <InlineData("-20", "Не достигнуто минимальное значение: -10")>
    <InlineData("11", "Превышено максимальное значение: 10")>
    <InlineData("-1", "Число не должно быть отрицательным")>
    <InlineData("0", "Нуль не допускается")>
    Public Sub ValidInputAsDoubleRefusesWithTheFirstBrokenRule(Text As String, Message As String)
        Dim ex = Assert.Throws(Of Exception)(Sub() Validation.ValidInputAsDouble(Text, -10, 10, False, False))
        Assert.Equal(Message, ex.Message)
    End Sub

    <Fact>
    Public Sub ValidInputsPassEveryCheck()
        Validation.ValidInputAsInteger("-3", -10, 10, True, False)
        Validation.ValidInputAsDouble("0", -10, 10, False, True)
        ' Bounds are inclusive: 10 against a maximum of 10, and -10 against a minimum of -10 with
        ' negatives allowed, both pass.
        Validation.TestIntegerForRestrictions(10, 0, 10, False, False)
        Validation.TestDoubleForRestrictions(-10, -10, 10, True, False)
    End Sub

End Class

Public Class ZenrazoDateTests

    <Fact>
    Public Sub ParsesFormatsAndCompares()
        Dim First As New zenrazoDate, Second As New zenrazoDate
        First.ParseInputAsDate("07.03.2024", "ddmmyy", ".", 50)
        ' A doubled separator counts as one, so "7..3.2024" matches 07.03.2024.
        Second.ParseInputAsDate("7..3.2024", "ddmmyy", ".", 50)
        ' AsString writes year, month and day in that order despite the "ddmmyy" format, joined by
        ' the given separator.
        Assert.Equal("2024-03-07", First.AsString("ddmmyy", "-", 50))
        Assert.True(First.IsEqual(Second))
        Second.ParseInputAsDate("8.3.2024", "ddmmyy", ".", 50)
        Assert.False(First.IsEqual(Second))
        ' With 50 as the last argument, the two-digit year 24 becomes 2024 and 99 becomes 1999.
        Second.ParseInputAsDate("07.03.24", "ddmmyy", ".", 50)
        Assert.True(First.IsEqual(Second))
        Second.ParseInputAsDate("07.03.99", "ddmmyy", ".", 50)
        Assert.Equal("1999-03-07", Second.AsString("ddmmyy", "-", 50))
    End Sub

    ''' <summary>
    ''' Each message names the part that failed, and for day, month and year it appends the range
    ''' message from Validation.
    ''' </summary>
    <Theory>
    <InlineData("1.1.1", "Строка даты слишком коротка")>
    <InlineData("01.02.03.04", "Некорректное число полей даты, должно быть равно трём")>
    <InlineData("32.01.2024", "День даты некорректен: Превышено максимальное значение: 31")>
    <InlineData("01.13.2024", "Месяц даты некорректен: Превышено максимальное значение: 12")>
    <InlineData("01.01.-2024", "Год даты некорректен: Не достигнуто минимальное значение: 0")>
    Public Sub AFailedParseNamesThePartAndKeepsTheDate(Text As String, Message As String)
        Dim Parsed As New zenrazoDate
        Parsed.ParseInputAsDate("07.03.2024", "ddmmyy", ".", 50)
        Dim ex = Assert.Throws(Of Exception)(Sub() Parsed.ParseInputAsDate(Text, "ddmmyy", ".", 50))
        Assert.Equal(Message, ex.Message)
        ' A refused text leaves the earlier date unchanged.
        Assert.Equal("2024.03.07", Parsed.AsString("ddmmyy", ".", 50))
    End Sub

    <Fact>
    Public Sub ParseAndFormatRefuseBadArguments()
        Dim Parsed As New zenrazoDate
        ' A format other than "ddmmyy", a Nothing separator and 100 as the two-digit year argument
        ' are all refused.
        Assert.Throws(Of Exception)(Sub() Parsed.ParseInputAsDate("07.03.2024", "dmy", ".", 50))
        Assert.Throws(Of Exception)(Sub() Parsed.ParseInputAsDate("07.03.2024", "ddmmyy", Nothing, 50))
        Assert.Throws(Of Exception)(Sub() Parsed.AsString("ddmmyy", ".", 100))
    End Sub

End Class

Public Class ComTests

    <Fact>
    Public Sub ReleaseComObjectLetsGoOfTheReference()
        Dim Held As Object = New Object
        ' ReleaseComObject takes its argument by reference and sets the caller's variable to
        ' Nothing, here even for an ordinary object.
        COM.ReleaseComObject(Held)
        Assert.Null(Held)
    End Sub

End Class
