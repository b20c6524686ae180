Imports urgcSDK
Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic.FileIO

#Region "class ComZenveLia - основной класс библиотеки zenveLia.dll"
''' <summary>
''' These three GUIDs identify the class, its interface and its events to COM clients. Changing any
''' of them breaks clients built against the registered ones.
''' </summary>
<ComClass(ComZenveLia.ClassId, ComZenveLia.InterfaceId, ComZenveLia.EventsId)> _
Public Class ComZenveLia

    Public Const ClassId As String = "5b213dac-03ce-4684-ac18-063c0a1b590e"
    Public Const InterfaceId As String = "a08ed6e4-15ee-4864-8019-0de76d62ca13"
    Public Const EventsId As String = "c0131775-23d2-4231-a3d1-d6a686c95057"

    ''' <summary>
    ''' COM creates the class through this public parameterless constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' aka FileDialogs.GetFolderName aka GetFolderName
    ''' </summary>
    ''' <param name="Prompt">Строка, выводимая над деревом папок. Является описанием диалогового окна.</param>
    ''' <param name="SelectedPath">Выбранная папка. Изначально выделяется в дереве папок.</param>
    ''' <param name="ShowNewFolderButton"> Если TRUE (по умолчанию), то отображается кнопка, позволяющая пользователю создать новую папку.</param>
    ''' <history>
    ''' Jun-Aug 2014 id 8.3.40 <para>В результате ввода неправильного посфикса в функции "OrderedString.NextNumber" функция  "ComZenveLia.ComGetFolderName" из DLL-библиотеки возвращала пустую строку. Теперь корректно возвращает строку-имя папки, и обрабатывает исключение.</para>
    ''' </history>
    Public Function ComGetFolderName(ByVal Prompt As String, ByVal SelectedPath As String, ByVal ShowNewFolderButton As Boolean) As String
        ' Every failure, including the user cancelling, is shown as an error message and turned
        ' into an empty string. COM callers must test for that.
        Try
            Return FileDialogs.GetFolderName(Prompt, SelectedPath, ShowNewFolderButton)
        Catch ex As Exception
            Messages.ErrorMessage(ex.Message, String.Empty)
            Return String.Empty
        End Try
    End Function


    ''' <summary>ComParseFullFileName aka ParseFullFileName aka вычленение имени диска (или расположение файла), имени файла и расширения из строки</summary>
    ''' <param name="FullFileName">Полное имя файла с возможным расширением. Пример не декларированного поведения: </param>
    ''' <param name="FileNameParts">
    ''' <para>Массив строк, содержащий составные части имени файла FullFileName: {Путь к файлу, имя файла, расширение}. В путь к файлу входит имя диска. Поэтому получение имени диска отдельно не требуется.</para>
    ''' <para>Пример первоначального вызова: Dim a() As String = Nothing</para>
    ''' <para>Этот массив возвращается в вызывающую процедуру.</para> 
    ''' </param>
    ''' <exception cref="Exception">"Недопустимые символы « » в имени файла:" (например, если символ «\» встречается в имени файла вместе по обе его стороны ) - см. REMARKS</exception>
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
    ''' <history>
    ''' <para>17 okt 2008, id 7.15.1.0</para>
    ''' <para>22 okt 2008, id 7.15.2.0 работоспособно во всех случаях</para>
    ''' <para>Пример файл с расширением в общей папке C:\Documents and Settings\All Users\Documents\Table Tennis\Автооткрытие урока\Stage_0_alpha.urgc</para>
    ''' <para>Пример файл без расширения в Моих документах C:\Documents and Settings\Main_user\Мои документы\Table Tennis\Образец урока\</para>
    ''' </history>
    Public Sub ComParseFullFileName(ByVal FullFileName As String, ByRef FileNameParts() As String)
        ' Errors are shown as a message and not passed on. The caller then receives an empty array
        ' instead of three parts.
        Dim strArrResult() As String = {}
        Try
            FileDialogs.ParseFullFileName(FullFileName, strArrResult)
        Catch ex As Exception
            Messages.ErrorMessage(ex.Message, String.Empty)
            strArrResult = {}
        End Try

        ' ReDim with -1 gives a zero-length array. The caller's array is always replaced, with 3
        ' elements on success and 0 on failure.
        ReDim FileNameParts(strArrResult.Length - 1)
        For i As Integer = 0 To strArrResult.Length - 1
            FileNameParts(i) = strArrResult(i)
        Next
    End Sub


    ''' <summary>Функция, возвращает список файлов, удовлетворяющих условию Wildcards в папке FolderName</summary>
    ''' <param name="FolderName">Имя папки, в которой производим поиск файлов. Если имя несуществующей папки, то вызывается исключение.</param>
    ''' <param name="SearchAllLevels">Производить ли поиск во вложенных папках.</param>
    ''' <param name="WildCards">Массив масок в стиле DOS. Символ "*" означает ноль или любое количество символов, символ "?" означает строго один любой символ.</param>
    ''' <param name="FileNames">Список имён файлов.</param>
    Public Sub ComGetFileNames(ByVal FolderName As String, ByVal SearchAllLevels As Boolean, _
                    ByRef WildCards() As String, ByRef FileNames() As String)

        ' Errors are shown as a message and not raised.
        Dim SearchOpt As SearchOption
        If SearchAllLevels Then
            SearchOpt = SearchOption.SearchAllSubDirectories
        Else
            SearchOpt = SearchOption.SearchTopLevelOnly
        End If
        Dim colResult As ReadOnlyCollection(Of String) = Nothing
        Try
            colResult = My.Computer.FileSystem.GetFiles(FolderName, SearchOpt, WildCards)
        Catch ex As Exception
            Messages.ErrorMessage(ex.Message, String.Empty)
        End Try

        ' When no files match or the search fails, FileNames becomes a zero-length array.
        ReDim FileNames(-1)
        If Not colResult Is Nothing Then
            If colResult.Count > 0 Then
                ReDim FileNames(colResult.Count - 1)
                Dim str As String
                Dim intCount As Integer = 0
                For Each str In colResult
                    FileNames(intCount) = str
                    intCount += 1
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' A wrapper for FileDialogs.GetExistingFileName().
    ''' </summary>
    ''' <param name="Prompt">Строка вопроса к пользователю. Если параметр пригл. является пустой строкой (""), то в заголовке окна ставится текст по умолчанию.</param>
    ''' <param name="Filter">Строка, которая определяет, какие типы файлов будут показаны в диалоговом окне.</param>
    ''' <param name="InitialDirectory">Какая папка будет показываться по умолчанию.
    ''' <example>Например, вызов:
    ''' <code>GetExistingFileName("Выберите файл:", "Текстовые файлы (*.txt)|*.txt|Все файлы (*.*)|*.*", "g:\temp\test.txt")</code>
    ''' вызывает диалоговое окно с заголовком "Выберите файл:" и открывается в папке "C:\temp".</example></param>
    ''' <returns>Полное имя выбранного файла.</returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Public Function ComGetExistingFileName(ByVal Prompt As String, ByVal Filter As String, _
                                        ByVal InitialDirectory As String) As String
        ' A cancelled dialog also ends up here. It shows the "no file chosen" message and returns
        ' an empty string.
        Dim Result As String = String.Empty
        Try
            Result = FileDialogs.GetExistingFileName(Prompt, Filter, InitialDirectory)
        Catch ex As Exception
            Messages.ErrorMessage(ex.Message, String.Empty)
        End Try
        Return Result
    End Function


    ''' <summary>in Raster.vb:WriteClipboardToBMP
    ''' Вызывает urgcSDK.Raster.WriteClipboardToBMP в DLL-библиотеке.</summary>
    ''' <param name="BMPFileName">Полное имя файла, в который записывается изображение, сохранённое в буфере обмена. Перезаписывает файл, если он существует.</param>
    ''' <remarks>Пример вызова: 
    ''' WriteClipboardToBMP("c:\Photo_trophies\Dragon_trophies\dragon_head.bmp")</remarks>
    ''' <history>
    ''' <para>09 Jul 2009 id 7.15.4.13</para>
    ''' </history>
    Public Sub ComWriteClipboardToBMP(ByVal BMPFileName As String)
        ' Unlike the other COM wrappers, failures are passed on to the caller rather than shown
        ' here.
        Try
            Raster.WriteClipboardToBMP(BMPFileName)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Class ClassStructHyperLinkParams
        Public LinkNumber As Integer
        Public FileName As String
        Public TextToDisplay As String
        Public Address As String
        Public SubAddress As String
    End Class

End Class
#End Region
