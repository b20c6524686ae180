Imports urgcSDK.TextProcessing
Imports urgcSDK.Raster
Imports Microsoft.VisualBasic.FileIO


Public Module FileDialogs
#Region "Вспомогательные процедуры"
    ''' <summary>
    ''' Picks the folder a dialog opens in. The Desktop is the fallback. A file path gives the
    ''' folder that holds it, and an existing folder is used as it is. Nothing or an empty string
    ''' gives the Desktop.
    ''' </summary>
    Private Function EvalInitialFolderName(ByVal InitialFolder As String) As String

        If InitialFolder Is Nothing Then
            InitialFolder = String.Empty
        End If

        ' This default stays unless one of the checks below finds an existing folder, so the
        ' result is never empty.
        EvalInitialFolderName = My.Computer.FileSystem.SpecialDirectories.Desktop
        Try
            Dim strInitialFolder As String = String.Empty

            'в качестве начальной папки можно в том числе передать имя файла - функция его интерпретирует как имя папки, в которой этот файл лежит
            Try
                ' For "g:\temp\test.txt" this gives "g:\temp". An empty or malformed path throws
                ' here, and the default stays.
                strInitialFolder = My.Computer.FileSystem.GetFileInfo(InitialFolder).DirectoryName
            Catch ex As Exception
                'do nothing
            End Try

            If My.Computer.FileSystem.DirectoryExists(strInitialFolder) = True Then
                EvalInitialFolderName = strInitialFolder
            End If

        Catch ex As Exception

        End Try

        ' This check runs last so that an existing folder wins over its parent. For "g:\temp", the
        ' step above would have chosen "g:\".
        Try
            If My.Computer.FileSystem.DirectoryExists(InitialFolder) = True Then
                EvalInitialFolderName = InitialFolder
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region


    ''' <summary>
    ''' Shared by the single and multiple selection calls. Cancel or close is reported only by an
    ''' exception, never by an empty result.
    ''' </summary>
    Private Function GetExistingFileNameCore(ByVal Prompt As String, ByVal Filter As String, _
                                        ByVal InitialDirectory As String, _
                                        ByVal Multiselect As Boolean) As String()
        ' Nothing and an empty string both fall back to the all-files filter, so the dialog always
        ' gets a usable filter.
        If Filter Is Nothing Then
            Filter = String.Empty
        End If
        If Filter = String.Empty Then
            'Задаём стандартный фильтр типов файлов.
            Filter = "Все файлы (*.*)|*.*"
        End If

        Dim myOpenFileDialog As OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        With myOpenFileDialog
            .AddExtension = True                            'Расширение к файлу добавляется автоматически
            .CheckFileExists = True                         'Проверка на существование файла. Иначе существующее имя переименуется в несуществующее.
            .CheckPathExists = True                         'Проверка существования папки с переименовываемым файлом
            .DereferenceLinks = True                        'определяет, возвращает ли диалоговое окно путь к файлу, на который указывает ярлык, либо к самому ярлыку.
            .Filter = Filter
            .FilterIndex = 0                                'Фильтр для отображаемых файлов
            .InitialDirectory = EvalInitialFolderName(InitialDirectory) 'Укажите начальный путь
            .Multiselect = Multiselect               'Можно ли выбрать в этом окне сразу несколько файлов
            .Title = Prompt                                 'Заголовок окна выбора файла
            .ValidateNames = True                           'Контроль правильности написания имени файла
        End With

        GetExistingFileNameCore = New String() {}
        ' Any result other than OK goes to the exception below, so callers must catch it to tell
        ' cancel apart from a choice.
        If myOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Multiselect Then
                GetExistingFileNameCore = myOpenFileDialog.FileNames
            Else
                GetExistingFileNameCore = New String() {myOpenFileDialog.FileName}
            End If
            Exit Function
        Else
            Throw New System.Exception("Не был выбран файл.")
        End If
    End Function


    ''' <summary>
    ''' Показывает стандартное диалоговое окно выбора файла.
    ''' </summary>
    ''' <param name="Prompt">Строка вопроса к пользователю. Если параметр пригл. является пустой строкой (""), то в заголовке окна ставится текст по умолчанию.</param>
    ''' <param name="Filter">Строка, которая определяет, какие типы файлов будут показаны в диалоговом окне.</param>
    ''' <param name="InitialDirectory">Какая папка будет показываться по умолчанию.
    ''' <example>Например, вызов:
    ''' <code>GetExistingFileName("Выберите файл:", "Текстовые файлы (*.txt)|*.txt|Все файлы (*.*)|*.*", "g:\temp\test.txt")</code>
    ''' вызывает диалоговое окно с заголовком "Выберите файл:" и открывается в папке "C:\temp".</example></param>
    ''' <returns>Полное имя выбранного файла.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetExistingFileName(ByVal Prompt As String, ByVal Filter As String, _
                                        ByVal InitialDirectory As String) As String
        'id 8.3.35
        Return GetExistingFileNameCore(Prompt, Filter, InitialDirectory, False)(0)
    End Function


    ''' <summary>
    ''' Показывает стандартное диалоговое окно выбора файла, позволяя в нем же выбрать несколько файлов.
    ''' </summary>
    ''' <param name="Prompt">Строка вопроса к пользователю. Если параметр пригл. является пустой строкой (""), то в заголовке окна ставится текст по умолчанию.</param>
    ''' <param name="Filter">Строка, которая определяет, какие типы файлов будут показаны в диалоговом окне.</param>
    ''' <param name="InitialDirectory">Какая папка будет показываться по умолчанию.
    ''' <example>Например, вызов:
    ''' <code>GetExistingFileName("Выберите файл:", "Текстовые файлы (*.txt)|*.txt|Все файлы (*.*)|*.*", "g:\temp\test.txt")</code>
    ''' вызывает диалоговое окно с заголовком "Выберите файл:" и открывается в папке "C:\temp".</example></param>
    ''' <returns>массив полных имён выбранных файлов.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetExistingFileNameMultiselect(ByVal Prompt As String, ByVal Filter As String, _
                                        ByVal InitialDirectory As String) As String()
        'id 8.3.35
        Return GetExistingFileNameCore(Prompt, Filter, InitialDirectory, True)
    End Function


    ''' <summary>
    ''' Показывает стандартный диалог выбора папки.
    ''' </summary>
    ''' <param name="Prompt">Строка, выводимая над деревом папок. Является описанием диалогового окна.</param>
    ''' <param name="SelectedPath">Выбранная папка. Изначально выделяется в дереве папок.</param>
    ''' <param name="ShowNewFolderButton">Если TRUE, то отображается кнопка, позволяющая пользователю создать новую папку.</param>
    ''' <remarks>
    ''' </remarks>
    Public Function GetFolderName(ByVal Prompt As String, _
                                  ByVal SelectedPath As String, _
                                  ByVal ShowNewFolderButton As Boolean) As String
        ' Cancel or close throws. It does not return an empty string.
        Dim FolderBrowserDialog As New FolderBrowserDialog
        With FolderBrowserDialog
            ' Only Nothing is replaced. An empty string is kept, and the description is then
            ' blank.
            If Prompt Is Nothing Then
                Prompt = "Выберите папку:"
            End If
            .Description = Prompt
            .SelectedPath = EvalInitialFolderName(SelectedPath)
            ' With the Desktop as root, the whole shell tree stays reachable, so the folder from
            ' EvalInitialFolderName can be preselected.
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowNewFolderButton = ShowNewFolderButton
        End With

        If FolderBrowserDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            GetFolderName = FolderBrowserDialog.SelectedPath
        Else
            Throw New System.Exception("Не была указана папка.")
        End If
    End Function


    ''' <summary>
    ''' Получает имя файла без расширения и полного пути из имени файла с расширением и с полным путём.
    ''' </summary>
    ''' <param name="FileNameWithExtension"> Строка, Имя файла с расширением и с полным путём.
    ''' </param>
    ''' <returns>Получает имя файла без расширения и полного пути из имени файла с расширением и с полным путём. 
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 08.07.2009 id 7.15.4.4
    ''' </history>
    Public Function GetFileNameWithoutExtension(ByVal FileNameWithExtension As String) As String
        ' Parse errors are swallowed. The parts array then stays empty, and the input is returned
        ' unchanged. The folder part is kept. For "C:\a\b.txt", the extension "txt" has length 3,
        ' so 4 characters are dropped, giving "C:\a\b".
        Dim FileNameParts As String()
        FileNameParts = New String() {}
        Try
            ParseFullFileName(FileNameWithExtension, FileNameParts)
        Catch ex As Exception
        End Try
        ' A trailing dot gives an empty extension, so "name." is returned as it is.
        If FileNameParts.Length > 2 AndAlso FileNameParts(2).Length > 0 Then
            'В имени файла присутствует расширение - выделяем его.
            Return Microsoft.VisualBasic.Left(FileNameWithExtension, FileNameWithExtension.Length - (FileNameParts(2).Length + 1))
        Else
            Return FileNameWithExtension
        End If
    End Function


    ''' <summary>
    ''' Выглядит, что процедура не выгоднее собственной функции Microsoft.VisualBasic.FileIO.FileSystem.GetName (см. пример).
    ''' Будет ли делать проверки на корректность имён диска, на наличие неправильных символов - неясно.
    ''' </summary>
    ''' <param name="FullFileName">Полное имя файла с возможным расширением. Пример не декларированного поведения: </param>
    ''' <param name="FileNameParts">
    ''' <para>Массив строк, содержащий составные части имени файла FullFileName: {Путь к файлу, имя файла, расширение}. В путь к файлу входит имя диска. Поэтому получение имени диска отдельно не требуется.</para>
    ''' <para>Пример первоначального вызова: Dim a() As String = Nothing</para>
    ''' <para>Этот массив возвращается в вызывающую процедуру.</para> 
    ''' </param>
    ''' <remarks>
    ''' Возможные варианты входной строки, которые можно разобрать:
    ''' <list type="bullet">
    ''' <item>x:\</item>
    ''' <item>x:\ДИР001\Тест.расш</item>
    ''' <item>\\Файл_сервер\ФАЙЛ.Расш</item>
    ''' <item>\\Файл_сервер\ДИР001\ДИР002\рисунок.PsD</item>
    ''' <item>\\Файл_сервер\</item>
    ''' </list>
    ''' </remarks>
    ''' <example>'Получение имени рабочей папки из имени текущего запущенного проекта
    ''' Dim F As String = String.Empty
    ''' Dim a() As String = Nothing
    ''' FileDialogs.ParseFullFileName(My.Application.Info.DirectoryPath, a)
    ''' F = a(0)</example>
    ''' <exception cref="Exception">Вызывается при неправильной строке FullFileName (см. REMARKS).</exception>
    ''' <history>
    ''' 12.08.2016 id 8.4.40 <para>Процедура работоспособна только в случаях, описанных в комментарии REMARKS.</para>
    ''' </history>
    Public Sub ParseFullFileName(ByVal FullFileName As String, ByRef FileNameParts() As String)

        ' Splits on "\" only. For "x:\dir\f.ext" the parts are {"x:", "dir", "f.ext"}. For
        ' "\\Srv\dir\f.ext" they are {"", "", "Srv", "dir", "f.ext"}. A Nothing input throws here,
        ' before any check.
        Dim ParsedParts As String() = FullFileName.Split(New String() {"\"}, StringSplitOptions.None)
        'id 8.4.40 процедура работоспособна только в случаях, описанных в комментарии REMARKS.

        Dim FileDirectory As String = String.Empty, FileName As String = String.Empty, FileExtension As String = String.Empty
        Dim i As Integer, k As Integer, n As Integer, index As Integer

        ' The first part may be empty, which happens for a path starting with "\". If it is not
        ' empty, a GetProperFileName result shorter than the part is taken to mean it has
        ' characters not allowed in a file name.
        Dim s As String = ParsedParts(0)
        If s.Length > 0 Then
            If urgcSDK.TextProcessing.GetProperFileName(s, String.Empty).Length < s.Length Then

                ' Only a letter followed by a colon is exempt, so "c:" passes the check. Any other
                ' first part that fails it throws.
                If Not s.ToUpper Like "[A-Z]:" Then
                    Throw New System.Exception("Недопустимые символы «" + s + "» в имени файла: «" + FullFileName + _
                                       "». Имя файла должно иметь вид «d:\dir001\test.ext» либо «\\Server\dir001\test.ext» .")
                End If
            End If
        End If

        'Выделяем имя диска
        If ParsedParts.Length > 1 Then
            'Имя файла имеет вид \\Файл_сервер\ДИР001\Файл.Расш или вид c:\ДИР001\Файл.Расш
            If ParsedParts(0).Length = 0 Then
                'Первая часть имени файла (до символа "\") пустая: "" - имя файла начинается с "\"
                If ParsedParts(1).Length = 0 Then
                    'Имя файла имеет вид "\\Файл_сервер"
                    'Все остальные части имени файла (в частности, Файл.расш) в массиве пустые строки
                    If ParsedParts.Length > 2 Then
                        ' For a server path, every part from index 2 on must be non-empty. Any
                        ' doubled or trailing "\" after the server name throws.
                        For i = 2 To ParsedParts.Length - 1
                            If ParsedParts(i).Length = 0 Then
                                Throw New System.Exception("Неправильная строка «" + FullFileName + _
                                                                   "». Имя файла должно иметь вид «d:\dir001\test.ext» либо «\\Server\dir001\test.ext» .")
                            End If
                        Next i
                    End If
                Else
                    ' A single leading "\", as in "\dir\f.ext", gives {"", "dir", "f.ext"} and is
                    ' rejected.
                    Throw New System.Exception("Неправильная строка «" + FullFileName + _
                                               "». Имя файла должно иметь вид «d:\dir001\test.ext» либо «\\Server\dir001\test.ext» .")
                End If
            End If
        End If

        'Обрабатываем остальные части полного имени файла
        If ParsedParts.Length > 1 Then
            'Иначе: если имеет вид \\Файл_сервер\Файл.Расш, то FileDirectory = "\\Файл_сервер"
            'Либо c:\Файл.Расш, то FileDirectory = "c:"
            For k = 1 To ParsedParts.Length - 1
                ' Empty parts are skipped here, so only non-empty parts are checked for bad
                ' characters.
                s = ParsedParts(k)
                If s.Length > 0 Then
                    If urgcSDK.TextProcessing.GetProperFileName(s, String.Empty).Length < s.Length Then
                        Throw New System.Exception("Недопустимые символы «" + s + "» в имени файла: «" + FullFileName + _
                                           "»")
                    End If
                End If
            Next    ' все части полного имени файла кроме диска
            'Строка FileDirectory не заканчивается символом "\"
            For n = 0 To ParsedParts.Length - 1 - 1
                ' Joins all parts but the last with "\" and adds no trailing separator. {"", "",
                ' "Srv", "dir", "f.ext"} gives "\\Srv\dir", and {"x:", "f.ext"} gives "x:". A path
                ' with no "\" leaves the folder empty.
                If n < ParsedParts.Length - 1 - 1 Then
                    FileDirectory = FileDirectory + ParsedParts(n) + "\"
                Else
                    FileDirectory = FileDirectory + ParsedParts(n)
                End If
            Next    ' все части полного имени файла кроме диска и файла
        End If

        'Выделяем имя файла и расширение
        Dim WholeName As String = ParsedParts(ParsedParts.Length - 1)
        ' Only the last dot splits the name from the extension. "a.b.txt" gives name "a.b" and
        ' extension "txt". ".cfg" gives an empty name and extension "cfg". "x:\" gives both empty.
        Dim ParsedName As String() = WholeName.Split(New String() {"."}, StringSplitOptions.None)

        'Выделяем имя файла без расширения
        If ParsedName.Length > 1 Then
            For index = 0 To ParsedName.Length - 1 - 1
                If index < ParsedName.Length - 1 - 1 Then
                    FileName = FileName + ParsedName(index) + "."
                Else
                    FileName = FileName + ParsedName(index)
                End If
            Next index  'все части имени файла (имя и расширение) без расширения
            FileExtension = ParsedName(ParsedName.Length - 1)
        Else
            FileName = FileName + ParsedName(0)
            FileExtension = String.Empty
        End If

        ' On success the caller's array is always replaced by exactly three elements: folder,
        ' name, extension. On an exception it is left untouched.
        ReDim FileNameParts(2)
        FileNameParts(0) = FileDirectory
        FileNameParts(1) = FileName
        FileNameParts(2) = FileExtension
    End Sub


    ''' <summary>
    ''' Показывает стандартное диалоговое окно выбора файла с целью его последующей перезаписи.
    ''' </summary>
    ''' <param name="Prompt">Строка вопроса к пользователю. Если параметр пригл. является пустой строкой (""), то в заголовке окна ставится текст по умолчанию.</param>
    ''' <param name="Filter">Строка, которая определяет, какие типы файлов будут показаны в диалоговом окне.</param>
    ''' <param name="InitialDirectory">Какая папка будет показываться по умолчанию.
    ''' <example>Например, вызов:
    ''' <code>SaveFileDialog("Выберите файл:", "Текстовые файлы (*.txt)|*.txt|Все файлы (*.*)|*.*", "g:\temp")</code>
    ''' вызывает диалоговое окно с заголовком "Выберите файл:" и открывается в папке "C:\temp".</example></param>
    ''' <returns>Полное имя выбранного файла.</returns>
    ''' <remarks>
    ''' Если в диалоговом окне был набран несуществующий файл, то к его имени добавляется соответствующее(из filter) расширение и ненадо опять же нажимать кнопку "Сохранить"
    ''' </remarks>
    Public Function SaveFileDialog(ByVal Prompt As String, ByVal Filter As String, ByVal InitialDirectory As String) As String
        ' CheckFileExists is off, so a name that does not exist yet can be typed. Cancel or close
        ' throws instead of returning.
        Dim myOpenFileDialog As New OpenFileDialog()
        With myOpenFileDialog
            .AddExtension = True                            'Расширение к файлу добавляется автоматически
            .CheckFileExists = False                        'Проверка на существование файла
            .CheckPathExists = True                         'Проверка существования папки с переименовываемым файлом
            .DereferenceLinks = True                        'определяет, возвращает ли диалоговое окно путь к файлу, на который указывает ярлык, либо к самому ярлыку.
            ' Unlike GetExistingFileNameCore, no default filter is set here. The value goes to the
            ' dialog as given.
            .Filter = Filter
            .FilterIndex = 0                                'Фильтр для отображаемых файлов
            .InitialDirectory = EvalInitialFolderName(InitialDirectory) 'Укажите начальный путь
            .Multiselect = False                            'Только один файл можно выбрать в этом окне
            .Title = Prompt                                 'Заголовок окна выбора файла
            .ValidateNames = True                           'Контроль правильности написания имени файла
        End With

        If myOpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            SaveFileDialog = myOpenFileDialog.FileName
            Exit Function
        Else
            Throw New System.Exception("Не был выбран файл.")
        End If
    End Function


    ''' <summary>
    ''' Генерирует имя файла с расширением ".tmp".
    ''' </summary>
    ''' <param name="Folder">Папка, в которой необходимо создать временный файл. Если передаётся имя несуществующей папки, то вызывается исключение.
    ''' </param>
    ''' <returns>Возвращает имя файла в папке Folder или в папке назначения по умолчанию. Например "20081201_162114320.tmp"; "Фото_трофеев_09062009_Голова_дракона.tmp"</returns>
    ''' <remarks>Например "000000.001.tmp"; "Фото_трофеев_09062009_Голова_дракона.tmp"</remarks>
    ''' <exception cref="System.Exception">Передаётся имя несуществующей папки в Folder. </exception>
    ''' <history>
    ''' <para>19.01.2009 id 7.15.3.1</para>
    ''' </history>
    Public Function GetTempFileName(ByVal Folder As String) As String
        ' Nothing becomes an empty string. That fails the existence check below, so a folder is
        ' required.
        If Folder Is Nothing Then
            Folder = String.Empty
        End If
        If My.Computer.FileSystem.DirectoryExists(Folder) = False Then
            Throw New System.Exception("В функцию генерации случайного имени файла передано имя несуществующей папки.")
        End If

        ' The base name comes from the current date and time as text. Its form follows the current
        ' culture.
        Dim FileName As String = GetProperFileName(CStr(Date.Now), String.Empty)
        ' When the text contains a space, only the piece after the first space is kept. Without a
        ' space, the whole text is the base name.
        Dim s() As String = FileName.Split(New String() {" "}, StringSplitOptions.None)
        If s.Length > 1 Then
            FileName = s(1)
        End If
        FileName = Folder + "\" + FileName

        'Если в результате имя файла получится таким же как уже существующий на диске, то присваиваем следующий числовой посфикс.
        Dim ospFileNameWithExtension As New urgcSDK.OrderedString
        With ospFileNameWithExtension
            .NumberOfDigits = 4
            .FirstStringMustBeEmpty = True
            .Prefix = FileName   'ид 8.1.4.22
            .Postfix = ".tmp"
        End With
        ' Steps the numeric suffix until FullString names no existing file. The first candidate is
        ' checked as well, so an unused base name is returned as it is.
        Do While My.Computer.FileSystem.FileExists(ospFileNameWithExtension.FullString) = True
            ospFileNameWithExtension.NextNumber()
        Loop
        FileName = ospFileNameWithExtension.FullString
        ' Only a name is returned. No file is created by this function.
        Return FileName
    End Function

End Module
