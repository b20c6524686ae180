''' <summary>
''' Date managing
''' </summary>
Public Class zenrazoDate

    ''' <summary>
    ''' Fields start at zero and are set together only after every check below passes, so a failed
    ''' parse leaves the previous values in place.
    ''' </summary>
    Public Day, Month, Year As Integer

    ''' <summary>
    ''' Parse some date-like string
    ''' </summary>
    ''' <param name="StringToParse">String to parse</param>
    ''' <param name="Format">Format string, based on "ddmmyy" synonyms</param>
    ''' <param name="Delimiter">String for date notation</param>
    ''' <param name="CenturyThreshold">Year, based on which the century will be defined</param>
    Public Sub ParseInputAsDate(ByVal StringToParse As String, _
                                ByVal Format As String, _
                                ByVal Delimiter As String, _
                                ByVal CenturyThreshold As Integer)
        If StringToParse Is Nothing Then
            Throw New Exception("Строка даты не инициализирована")
        End If
        ' Six characters is the shortest accepted text, so "1.1.24" passes and "1.1.1" is
        ' rejected.
        If StringToParse.Length < "ddmmyy".Length Then
            Throw New Exception("Строка даты слишком коротка")
        End If
        If Format Is Nothing Then
            Throw New Exception("Строка формата не инициализирована")
        End If
        If Format.Length < "ddmmyy".Length Then
            Throw New Exception("Строка формата слишком коротка")
        End If
        If Delimiter Is Nothing Then
            Throw New Exception("Разделитель полей не инициализирован")
        End If
        If CenturyThreshold < 0 Or CenturyThreshold > 99 _
        Then Throw New Exception( _
            "Год-разделитель столетий должен иметь значение от 0 до 99 включительно" _
        )
        ' RemoveEmptyEntries collapses doubled delimiters, so "01..02.2024" with "." still yields
        ' three fields.
        Dim StringParts As String() = StringToParse.Split( _
            New String() {Delimiter}, StringSplitOptions.RemoveEmptyEntries _
        )
        If StringParts.Length <> 3 Then Throw New Exception( _
            "Некорректное число полей даты, должно быть равно трём" _
        )
        ' Fields are read as day, month, year, the reverse of the order AsString writes them.
        Dim StringDay As String = StringParts(0), _
            StringMonth As String = StringParts(1), _
            StringYear As String = StringParts(2)
        Try
            ' Day is checked only against 0..31, not against the month, and zero is accepted, as
            ' for month and year.
            ValidInputAsInteger( _
                StringDay, _
                0, _
                31, _
                False, _
                True _
            )
        Catch ex As Exception
            ' The field name is prefixed to the inner message so the caller can tell which part
            ' failed.
            Throw New Exception("День даты некорректен: " & ex.Message)
        End Try
        Try
            ValidInputAsInteger( _
                StringMonth, _
                0, _
                12, _
                False, _
                True _
            )
        Catch ex As Exception
            Throw New Exception("Месяц даты некорректен: " & ex.Message)
        End Try
        Try
            ValidInputAsInteger( _
                StringYear, _
                0, _
                Integer.MaxValue, _
                False, _
                True _
            )
        Catch ex As Exception
            Throw New Exception("Год даты некорректен: " & ex.Message)
        End Try
        ' Each field passed validation above, so these implicit conversions do not throw here.
        Day = StringDay
        Month = StringMonth
        Year = StringYear
        ' A two-digit year below CenturyThreshold falls in the 2000s, any other in the 1900s: with
        ' 50, "24" gives 2024 and "99" gives 1999.
        If StringYear.Length = 2 Then Year += If(Year < CenturyThreshold, 2000, 1900)
    End Sub

    ''' <summary>
    ''' Represent date as some date-like string
    ''' </summary>
    ''' <param name="Format">Format string, based on "ddmmyy" synonyms</param>
    ''' <param name="Delimiter">String for date notation</param>
    ''' <param name="CenturyThreshold">Year, based on which the century will be defined</param>
    Public Function AsString(ByVal Format As String, _
                             ByVal Delimiter As String, _
                             ByVal CenturyThreshold As Integer) As String
        If Format Is Nothing Then
            Throw New Exception("Строка формата не инициализирована")
        End If
        If Format.Length < "ddmmyy".Length Then
            Throw New Exception("Строка формата слишком коротка")
        End If
        If Delimiter Is Nothing Then
            Throw New Exception("Разделитель полей не инициализирован")
        End If
        If CenturyThreshold < 0 Or CenturyThreshold > 99 _
        Then Throw New Exception( _
            "Год-разделитель столетий должен иметь значение от 0 до 99 включительно" _
        )
        ' Each field is left-padded with zeros to its width, so Year 24, Month 3, Day 7 with "-"
        ' give "0024-03-07". A year of more than four digits makes the pad count negative, and
        ' StrDup throws on that.
        Dim Resultant As String = _
            StrDup("YYYY".Length - Year.ToString.Length, "0") & _
            Year & _
            Delimiter & _
            StrDup("MM".Length - Month.ToString.Length, "0") & _
            Month & _
            Delimiter & _
            StrDup("DD".Length - Day.ToString.Length, "0") & _
            Day
        Return Resultant
    End Function

    ''' <summary>
    ''' Compare two dates
    ''' </summary>
    ''' <param name="DateToCompare">ZenrazoDate object to compare with current</param>
    Public Function IsEqual(ByVal DateToCompare As zenrazoDate) As Boolean
        ' Only the stored integers are compared, so dates parsed from texts that differ in padding
        ' or delimiter are equal. A Nothing argument throws.
        Return Day = DateToCompare.Day And _
               Month = DateToCompare.Month And _
               Year = DateToCompare.Year
    End Function

End Class
