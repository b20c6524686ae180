' Rasterizes one layout of a geodatabase into a single LZW-compressed TIFF, splitting the work
' into pieces small enough to paint. RasterizeLayout copies a job's RasterizeParameters into
' module-level globals, opens the database, picks a temp folder and calls Rasterize, which reads
' those globals and the stored layout size. Rasterize paints horizontal strips and converts each
' BMP to TIFF with the ImageMagick convert tool. When a span is too wide or cannot be painted, it
' recurses into left and right subfolders, reopening the database before each half. Each folder is
' glued down to a tempfile.tif with montage so the level above can glue its halves, and
' RasterizeLayout finally moves the base folder's file beside the database.
Imports System.IO
Imports System.Text

Public Module Head

    'variables
    Public objRasterizeForm As New frmRasterize
    Public objRasterFileNameDialog As New FormRasterFileName
    ''' <summary>
    ''' Job queue; in the shown code, its Count and intJobCounter appear only in the dialog text
    ''' used when a job fails before its log is started.
    ''' </summary>
    Public colJobs As New System.Collections.ObjectModel.Collection(Of RasterizeParameters)
    Public intJobCounter As Integer
    Public objGDBEngine As GDBEngineLib.GDBEngine
    Public objGDB As GDBEngineLib.GDBGeoDatabase
    ''' <summary>
    ''' When True, strips start at 5 cm instead of the full layout height, and RasterizeLayout skips
    ''' its free-space check.
    ''' </summary>
    Public boolDoItSlower As Boolean = False
    ''' <summary>
    ''' All but strIMExecutable are set per job from RasterizeParameters; an empty strIMExecutable
    ''' skips every ImageMagick step, so tiles stay as BMP files and no TIFF is produced.
    ''' </summary>
    Public strGDBFileName, strLayoutName, strRasterName, strIMExecutable As String
    ''' <summary>
    ''' Output resolution in dots per inch; layout sizes are in centimetres and are divided by
    ''' constCmsInOneInch before being multiplied by it.
    ''' </summary>
    Public intResolution As Integer
    ''' <summary>
    ''' Painted area in square centimetres, summed over all recursion levels to give the progress
    ''' percentage; reset to zero for each job.
    ''' </summary>
    Public dblCurrentArea As Double
    ''' <summary>
    ''' Layout size in centimetres, read once per job; every paint region is clamped to it.
    ''' </summary>
    Dim dblLayoutWidth As Double
    Dim dblLayoutHeight As Double
    ''' <summary>
    ''' Created per job in RasterizeLayout and set back to Nothing afterwards, so the error handler
    ''' can tell whether a log exists.
    ''' </summary>
    Dim objEventLog As urgcSDK.urgcEventLog
    ''' <summary>
    ''' Shared by every timed step, including nested Rasterize calls, so each measurement is taken
    ''' before the next step resets it.
    ''' </summary>
    Public datTimeStart As Date
    Public objTimeSpanTemp As New TimeSpan
    ''' <summary>
    ''' Totals for painting and for vertical and horizontal gluing, reset per job and logged at the
    ''' end; objTimeSpanTemp holds the latest single measurement.
    ''' </summary>
    Public objTimeSpanPaint As New TimeSpan
    Public objTimeSpanGlueVertical As New TimeSpan
    Public objTimeSpanGlueHorizontal As New TimeSpan

    'constants
    Public Const constDefaultFormCaption As String = "Растрирование макетов"
    Public Const constAppTitle As String = "Растрирование макетов"
    ''' <summary>
    ''' Strip file names carry the counter padded to this many digits, so a wildcard lists strips in
    ''' painting order.
    ''' </summary>
    Public Const constDecDigitsInName As Integer = 4
    Public Const constCmsInOneInch As Double = 2.54
    Public Const constTempFileName As String = "tempfile"
    Public Const constDaughterDirPrefix As String = "temp"
    ''' <summary>
    ''' Subfolder names for the two halves of a split; the horizontal glue looks for tempfile.tif in
    ''' exactly these two folders.
    ''' </summary>
    Public Const constLeftDirName As String = "templeft"
    Public Const constRightDirName As String = "tempright"

    ''' <summary>
    ''' Closes the database, then the engine, swallowing each error separately, so a failure or a
    ''' Nothing object in one does not stop the other from closing.
    ''' </summary>
    Public Sub TerminateOL()
        Try : objGDB.Close() : Catch excError As Exception : End Try
        Try : objGDBEngine.Close() : Catch excError As Exception : End Try
    End Sub

    ''' <summary>
    ''' Called before each split half so that painting continues with a newly opened engine and
    ''' database. strGDBFileName has no .gdb extension; it is added only in the message. If opening
    ''' fails, the engine is closed again before the exception is raised, so no half-open state
    ''' remains.
    ''' </summary>
    Public Sub ReloadGDB()
        TerminateOL()
        Try
            objGDBEngine = New GDBEngineLib.GDBEngine
        Catch excError As Exception
            Throw New Exception("Не удаётся запустить COM-сервер ObjectLand. " & vbCrLf & _
                                "Возможно, он не установлен на данном компьютере. " & vbCrLf & _
                                "Вам следует переустановить ObjectLand 2.6.7 или " & vbCrLf & _
                                "более новый в варианте «Полная установка». " & vbCrLf & _
                                "Сообщение об ошибке: " & vbCrLf & excError.Message)
        End Try
        If strGDBFileName Is Nothing Then strGDBFileName = String.Empty
        Try
            objGDB = objGDBEngine.OpenGDB(strGDBFileName, 0, "", "", "")
        Catch excError As Exception
            TerminateOL() : Throw New Exception("Не удаётся открыть «" & strGDBFileName & _
                                        ".gdb». " & vbCrLf & _
                                        "Возможно, ГБД уже кем-то открыта или защищена паролем. " & vbCrLf & _
                                        "Сообщение об ошибке: " & vbCrLf & excError.Message)

        End Try
    End Sub

    Private Sub IMExecute(ByVal IMVerb As String, ByVal IMParameters As String)
        Dim objIMProcess As Process
        Dim objStartInfo As System.Diagnostics.ProcessStartInfo = New ProcessStartInfo
        ' Callers pass the executable path wrapped in quotes; the quotes are stripped because
        ' FileName takes the bare path.
        objStartInfo.FileName = IMVerb.Trim(""""c)
        objStartInfo.Arguments = IMParameters
        ' Shell execution must be off for CreateNoWindow to take effect.
        objStartInfo.UseShellExecute = False
        objStartInfo.CreateNoWindow = True
        objStartInfo.WindowStyle = ProcessWindowStyle.Hidden
        objIMProcess = System.Diagnostics.Process.Start(objStartInfo)
        ' Blocks until the tool finishes; the exit code is not read, so callers judge success by
        ' the files the tool leaves behind.
        objIMProcess.WaitForExit()
        objIMProcess.Dispose()
    End Sub

    'recursive subroutine, рекурсивная процедура
    Private Sub Rasterize(ByVal intYstart As Integer, ByVal intXstart As Integer, _
                           ByVal intXend As Integer, ByVal strTempDirName As String)
        'declare variables
        Dim intTempTileHeight As Integer
        Dim intTempTileHeightSafe As Integer
        Dim intYend1 As Integer
        Dim intTileCounter As Integer
        Dim intYcurrent As Integer = intYstart
        Dim strTempFileName As String
        Dim intTempTileWidth As Integer
        Dim strTempFullName As String
        Dim objException, objIMException As Exception
        Dim objIMFileException As Exception
        Dim objIMGlueVException As Exception
        Dim objIMGlueHException As Exception

        ' Coordinates are whole centimetres: intYstart is the top of the area still to paint, and
        ' intXstart to intXend is its horizontal span. The first call passes dblLayoutWidth + π
        ' rounded to Integer, so intXend is at least the layout width even when that width is
        ' fractional; for example, 30.4 gives 34. The paint-region clamp removes the excess. With
        ' ImageMagick set, each call ends with a tempfile.tif in strTempDirName for the level
        ' above to use.
        intTileCounter = 1 : strTempFileName = String.Empty
        intTempTileWidth = intXend - intXstart
        objEventLog.LogEvent("Событие:", "Рекурсивный вход в процедуру Rasterize")

        'сhoose tile height in cm
        If boolDoItSlower Then
            ' Slow mode starts from 5 cm strips, so each paint covers a much smaller region.
            intTempTileHeight = 5
        Else
            ' Otherwise the first attempt is the whole height, truncated: 59.7 cm gives 59, and a
            ' second band starting at 59 covers the remaining fraction.
            intTempTileHeight = Fix(dblLayoutHeight)
        End If

        ' Spans wider than 32000 pixels are halved before any painting. For example, 300 cm at 300
        ' dpi is 300 / 2.54 * 300 ≈ 35433 pixels, so it splits into 0..150 and 150..300; 30 cm is
        ' about 3543 pixels and is painted directly.
        If intTempTileWidth / constCmsInOneInch * intResolution > 32000 Then
            ' The database is reopened before each half, so each half paints with a newly opened
            ' engine and database.
            datTimeStart = Now : ReloadGDB()
            objEventLog.LogEvent("Реинициализация ГБД заняла:", (Now - datTimeStart).ToString)
            My.Computer.FileSystem.CreateDirectory(strTempDirName & _
                                               "\" & constLeftDirName)
            ' Each half rasterizes from the current top to the layout bottom in its own subfolder
            ' and may split again. Fix keeps the midpoint a whole centimetre, so an odd width such
            ' as 33 gives 0..16 and 16..33.
            Rasterize(intYcurrent, intXstart, intXstart + Fix(intTempTileWidth / 2), strTempDirName & _
                      "\" & constLeftDirName)
            datTimeStart = Now : ReloadGDB()
            objEventLog.LogEvent("Реинициализация ГБД заняла:", (Now - datTimeStart).ToString)
            My.Computer.FileSystem.CreateDirectory(strTempDirName & _
                                               "\" & constRightDirName)
            Rasterize(intYcurrent, intXstart + Fix(intTempTileWidth / 2), intXend, strTempDirName & _
                      "\" & constRightDirName)
        Else
            'process both single-strip and multi-strip cases
            Do
                ' Tries strip heights from the largest down in 1 cm steps; a failed Paint or
                ' GetImage falls through to the next smaller height, and reaching 0 means not even
                ' a 1 cm strip could be painted.
                For intTempTileHeightSafe = intTempTileHeight To 0 Step -1
                    intYend1 = intTempTileHeightSafe
                    'if we arrive here with intYend1 = zero,
                    'it means that we didn't manage to rasterize for
                    'even one line of pixels - no matter, which this line is.
                    If intYend1 = 0 Then Exit For
                    'perform painting ...
                    With objGDB.Layouts.Item(strLayoutName).CreatePainter(GDBEngineLib.GdbGraphMediumTypes.gmtScreen)
                        Try
                            ' If setting PixelsPerInch fails, the same resolution is given as Zoom
                            ' relative to 96 dpi; for example, 300 dpi gives 3.125.
                            .PixelsPerInch = intResolution
                        Catch excError As Exception
                            .Zoom = intResolution / 96
                        End Try
                        ' The right and bottom edges are clamped to the layout, so the oversized
                        ' intXend of the first call and the last short strip paint only real
                        ' layout area.
                        .SetPaintRegion(intXstart, intYcurrent, _
                            Math.Min(intXend, dblLayoutWidth), Math.Min(intYcurrent + intYend1, dblLayoutHeight))

                        'save bitmap to file
                        strTempFileName = strTempDirName & _
                                "\" & constTempFileName & _
                                StrDup(constDecDigitsInName - CStr(intTileCounter).Length, "0") & _
                                intTileCounter
                        ' The name built above pads the counter to four digits, so strip 7 becomes
                        ' tempfile0007, and the tempfile*.tif wildcard in the vertical glue lists
                        ' strips from top to bottom.
                        Try
                            datTimeStart = Now
                            .Paint()
                            objTimeSpanTemp = Now - datTimeStart
                            objTimeSpanPaint += objTimeSpanTemp
                            objEventLog.LogEvent("Paint lasted:", objTimeSpanTemp.ToString)

                            datTimeStart = Now
                            .GetImage(GDBEngineLib.GDBGetImageTypes.glViewport, strTempFileName & ".bmp")
                            objEventLog.LogEvent("GetImage lasted:", (Now - datTimeStart).ToString)
                            If strIMExecutable <> String.Empty Then
                                ' This repeats until the BMP is gone. The BMP is deleted only once
                                ' the TIF exists; a conversion that leaves no TIF ends the job.
                                Do While My.Computer.FileSystem.FileExists(strTempFileName & ".bmp")
                                    'send file via ImageMagick to compression
                                    Try : datTimeStart = Now
                                        ' Converts the strip to an LZW-compressed TIFF that
                                        ' records the resolution as its density.
                                        IMExecute("""" & strIMExecutable & "\convert.exe""", _
                                        "-compress LZW -units PixelsPerInch" & _
                                        " -density " & intResolution & " """ & strTempFileName & _
                                        ".bmp"" """ & strTempFileName & ".tif""")
                                        objEventLog.LogEvent("objImageMagick.Convert lasted:", (Now - datTimeStart).ToString)
                                        'delete temp BMP file only if TIF is ok
                                        Try : If My.Computer.FileSystem.FileExists(strTempFileName & ".tif") Then
                                                My.Computer.FileSystem.DeleteFile(strTempFileName & ".bmp")
                                            End If
                                        Catch objIMFileException
                                            ' Try again ...
                                        End Try
                                        ' A missing TIFF after conversion is treated as an error
                                        ' rather than retried; it reaches the handler below and is
                                        ' raised again with the marker.
                                        If Not My.Computer.FileSystem.FileExists(strTempFileName & ".tif") Then _
                                            Throw New Exception("Не создан файл «" & strTempFileName & ".tif».")
                                    Catch objIMException
                                        ' The Magick555 prefix marks conversion failures. The
                                        ' outer handler treats every other failure as lack of
                                        ' memory and retries a smaller strip, but it raises these
                                        ' again instead.
                                        Throw New Exception("Magick555Ошибка конвертации временного файла в папке «" & _
                                                            strTempDirName & "»: " & vbCrLf & objIMException.Message)
                                    End Try
                                Loop
                            End If
                            intTileCounter += 1
                            ' Adds the clamped strip area for progress; for example, a 20 cm strip
                            ' of a 40 × 60 cm layout adds 800 of 2400, which shows 33%.
                            dblCurrentArea += (Math.Min(intXend, dblLayoutWidth) - _
                                intXstart) * (Math.Min(intYcurrent + intYend1, dblLayoutHeight) - intYcurrent)
                            MainForm.TitleSay("Готово " & CInt(dblCurrentArea * 100 / (dblLayoutWidth * dblLayoutHeight)) & "% ...")
                        Catch objException
                            'check if exception is from ImageMagick
                            If Left(objException.Message, "Magick555".Length) = "Magick555" Then
                                ' Removes the marker and ends the job instead of retrying a
                                ' smaller height.
                                Throw New Exception(Right(objException.Message, objException.Message.Length - "Magick555".Length))
                            End If
                            ' suppose, it's just not enough memory
                            Continue For ' No appropriate vertical size - try one row lower ...
                        End Try
                    End With
                    ' Reached only after a successful strip; intYend1 keeps the height actually
                    ' painted.
                    Exit For
                Next intTempTileHeightSafe

                ' Nothing fitted even 1 cm high, so the remaining area from intYcurrent down to
                ' the bottom is split into left and right halves.
                If intYend1 = 0 Then
                    'we're unable to paint even one line! Memory is gone.
                    'check if tile is too wide
                    If intTempTileWidth <= 2 Then
                        ' Halving stops at 2 cm of width; a narrower span that still cannot be
                        ' painted ends the job.
                        Throw New Exception("Недостаточно памяти: слишком большое разрешение (dpi) или размеры (см) макета.")
                    End If
                    'add sub-folders, call Rasterize on them
                    datTimeStart = Now : ReloadGDB()
                    objEventLog.LogEvent("Реинициализация ГБД заняла:", (Now - datTimeStart).ToString)
                    My.Computer.FileSystem.CreateDirectory(strTempDirName & _
                                                       "\" & constLeftDirName)
                    Rasterize(intYcurrent, intXstart, intXstart + Fix(intTempTileWidth / 2), strTempDirName & _
                              "\" & constLeftDirName)
                    datTimeStart = Now : ReloadGDB()
                    objEventLog.LogEvent("Реинициализация ГБД заняла:", (Now - datTimeStart).ToString)
                    My.Computer.FileSystem.CreateDirectory(strTempDirName & _
                                                       "\" & constRightDirName)
                    Rasterize(intYcurrent, intXstart + Fix(intTempTileWidth / 2), intXend, strTempDirName & _
                              "\" & constRightDirName)
                    ' Moves the current top past the layout bottom: a height of 60 gives
                    ' CInt(63.14) = 63, so the Do loop ends because the halves already cover the
                    ' rest. intYend1 is 0, so the addition below changes nothing.
                    intYcurrent = (dblLayoutHeight + Math.PI)
                End If

                intYcurrent += intYend1
                ' Bands continue below one another until one reaches the bottom; a fractional
                ' bottom such as 59.7 needs one more band starting at 59.
                If intYcurrent >= dblLayoutHeight Then Exit Do
            Loop
        End If

        ' Closes the database before gluing; a parent call reopens it with ReloadGDB before
        ' painting its right half.
        TerminateOL()

        'gluing
        If My.Computer.FileSystem.GetDirectories(strTempDirName).Count = 2 Then
            'make sure it will be only when we have two subfolders
            If strIMExecutable <> String.Empty Then
                ' Two subfolders mean this call split, so their tempfile.tif files are placed side
                ' by side (2x1) into tempfile9999.tif. That name sorts after every numbered strip,
                ' and the halves cover from the split point to the layout bottom, so the vertical
                ' glue places it last.
                Try
                    MainForm.TitleSay("Готово " & CInt(dblCurrentArea * 100 / (dblLayoutWidth * dblLayoutHeight)) & "%, склейка ...")
                    datTimeStart = Now
                    IMExecute("""" & strIMExecutable & "\montage.exe""", _
                    "-tile 2x1+0+0 -mode concatenate -compress LZW -units PixelsPerInch" & _
                    " -density " & intResolution & " """ & strTempDirName & _
                    "\" & constLeftDirName & "\" & constTempFileName & ".tif"" """ & _
                    strTempDirName & "\" & constRightDirName & "\" & constTempFileName & ".tif"" """ & _
                    strTempDirName & "\" & constTempFileName & _
                    StrDup(constDecDigitsInName, "9") & ".tif""")
                    objTimeSpanTemp = Now - datTimeStart
                    objEventLog.LogEvent("Склейка горизонтальных фрагментов заняла:", objTimeSpanTemp.ToString)
                    objTimeSpanGlueHorizontal += objTimeSpanTemp
                Catch objIMGlueHException
                    Throw New Exception("Ошибка при склейке горизонтальных фрагментов в папке «" & _
                                    strTempDirName & "»: " & vbCrLf & objIMGlueHException.Message)
                End Try
            End If
        ElseIf My.Computer.FileSystem.GetDirectories(strTempDirName).Count > 0 Then
            ' Any other non-zero number of subfolders does not match the split layout this method
            ' builds.
            Throw New Exception("Неверное количество временных папок в папке «" & strTempDirName & "»")
        End If

        ' Counts the TIFFs at this level: the painted strips plus any tempfile9999.tif from the
        ' horizontal glue.
        intTileCounter = My.Computer.FileSystem.GetFiles( _
            strTempDirName, FileIO.SearchOption.SearchTopLevelOnly, _
            "*.tif").Count
        If intTileCounter > 1 Then
            If strIMExecutable <> String.Empty Then
                ' Several pieces are stacked into tempfile.tif. Dropping the last four characters
                ' of the latest strip name removes its digits, so ...\tempfile0003 gives
                ' ...\tempfile. The pattern tempfile*.tif then selects every piece in name order,
                ' and -tile 1x3 stacks three pieces vertically.
                Try
                    MainForm.TitleSay("Готово " & CInt(dblCurrentArea * 100 / (dblLayoutWidth * dblLayoutHeight)) & "%, склейка ...")
                    datTimeStart = Now
                    IMExecute("""" & strIMExecutable & "\montage.exe""", _
                        "-tile 1x" & intTileCounter & _
                        "+0+0 -mode concatenate -compress LZW -units PixelsPerInch" & _
                        " -density " & intResolution & " """ & _
                        Left(strTempFileName, strTempFileName.Length - 4) & _
                        "*.tif"" """ & Left(strTempFileName, strTempFileName.Length - 4) & _
                        ".tif""")
                    objTimeSpanTemp = Now - datTimeStart
                    objEventLog.LogEvent("Склейка вертикальных фрагментов заняла:", objTimeSpanTemp.ToString)
                    objTimeSpanGlueVertical += objTimeSpanTemp
                Catch objIMGlueVException
                    Throw New Exception("Ошибка при склейке вертикальных фрагментов в папке «" & _
                                    strTempDirName & "»: " & vbCrLf & objIMGlueVException.Message)
                End Try
            End If
        ElseIf intTileCounter = 1 Then
            ' A single piece, such as tempfile0001.tif or a tempfile9999.tif with no strips above
            ' it, is renamed to tempfile.tif so that the parent or RasterizeLayout finds it under
            ' the fixed name.
            Try
                'rename image file without paddings
                strTempFullName = My.Computer.FileSystem.GetFiles(strTempDirName, _
                FileIO.SearchOption.SearchTopLevelOnly, "*.tif")(0)
                My.Computer.FileSystem.RenameFile(strTempFullName, _
                constTempFileName & ".tif")
            Catch objIMFileException
                Throw New Exception("Ошибка при переименовании единственного временного файла: " & _
                vbCrLf & objIMFileException.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs one job from start to finish. Errors from any step, including Rasterize, are caught
    ''' here: temp folders are removed, and the message goes to the job log or, if no log was
    ''' started, to an error dialog, so nothing is thrown to the caller.
    ''' </summary>
    Public Sub RasterizeLayout(ByVal objParams As RasterizeParameters)
        'declare variables
        Dim strTempBaseDirectory As String = String.Empty
        Dim arrUsableDrives As Generic.Dictionary(Of String, Long)
        Dim lngMaxSpaceOnDisk As Long
        Dim objCurrentLayout As GDBEngineLib.GDBLayout
        Dim objOrderedString As urgcSDK.OrderedString
        Dim objCurrentDisk As IO.DriveInfo

        Try

            'replace globals with parameter fields
            With objParams
                ' Rasterize and ReloadGDB read these module globals, so they must be set before
                ' ReloadGDB runs.
                boolDoItSlower = .boolDoItSlower
                intResolution = .intResolution
                strGDBFileName = .strGDBFileName
                strLayoutName = .strLayoutName
                strRasterName = .strRasterName
            End With

            'open GDB
            ReloadGDB()

            objCurrentLayout = objGDB.Layouts.Item(strLayoutName)
            ' Stored in module fields for Rasterize; the pixel arithmetic treats them as
            ' centimetres.
            dblLayoutWidth = objCurrentLayout.Width
            dblLayoutHeight = objCurrentLayout.Height

            'make dictionary of available disks
            arrUsableDrives = New Generic.Dictionary(Of String, Long)
            For Each objCurrentDisk In My.Computer.FileSystem.Drives
                ' Only fixed drives are recorded, keyed by root path such as C:\ with their free
                ' bytes; the TMP lookup below relies on these keys.
                If objCurrentDisk.DriveType = IO.DriveType.Fixed Then
                    arrUsableDrives.Add( _
                        objCurrentDisk.RootDirectory.FullName, _
                        objCurrentDisk.AvailableFreeSpace)
                End If
            Next
            If arrUsableDrives.Count = 0 Then Throw New Exception( _
                "На вашем компьютере не найден ни один " & _
                "фиксированный диск, невозможно отвести " & _
                "место для временных файлов.")

            'assign default value
            strTempBaseDirectory = String.Empty : lngMaxSpaceOnDisk = 0
            'find, which disk has the biggest amount
            'of available free space
            For Each strCurrentDiskName As String In arrUsableDrives.Keys
                ' Keeps the root with the most free space, and the first one listed on a tie; both
                ' values are then replaced by the TMP folder and its drive's free space.
                If arrUsableDrives.Item(strCurrentDiskName) > lngMaxSpaceOnDisk Then
                    strTempBaseDirectory = strCurrentDiskName
                    lngMaxSpaceOnDisk = arrUsableDrives.Item(strCurrentDiskName)
                End If
            Next

            'get the path to TMP folder
            strTempBaseDirectory = My.Computer.FileSystem.GetDirectoryInfo( _
                My.Application.GetEnvironmentVariable("TMP")).FullName
            'get disk where the TMP folder is
            lngMaxSpaceOnDisk = arrUsableDrives.Item(My.Computer.FileSystem.GetDirectoryInfo( _
                strTempBaseDirectory).Root.FullName)

            'check if we have enough space in the folder we selected
            If lngMaxSpaceOnDisk < CLng(5.1 * (dblLayoutWidth / constCmsInOneInch) * intResolution * _
                (dblLayoutHeight / constCmsInOneInch) * intResolution) And _
                boolDoItSlower = False Then Throw New Exception( _
                "Недостаточно места для временных файлов на диске «" _
                & strTempBaseDirectory & "». " & vbCrLf & "Освободите место и " & _
                "попробуйте ещё раз.")

            'delete all temp folders ...
            strTempBaseDirectory += "\TMPRASTR"

            ' strTempBaseDirectory is now the TMP folder plus \TMPRASTR. The check above needs TMP
            ' on a fixed drive, otherwise the dictionary lookup throws, and asks for 5.1 bytes per
            ' pixel: 50 × 50 cm at 300 dpi is about 5906² ≈ 34.9 million pixels, roughly 178 MB.
            objOrderedString = New urgcSDK.OrderedString
            With objOrderedString
                .FirstStringMustBeEmpty = True
                .Prefix = strTempBaseDirectory
            End With
            ' Deletes earlier temp folders, advancing with NextNumber until FullString names no
            ' existing folder; deletion errors are ignored, so a locked folder stays and the next
            ' loop steps past it.
            Do While My.Computer.FileSystem.DirectoryExists(objOrderedString.FullString)
                Try : My.Computer.FileSystem.DeleteDirectory(objOrderedString.FullString, _
                FileIO.DeleteDirectoryOption.DeleteAllContents) : Catch objException As Exception : End Try
                objOrderedString.NextNumber()
            Loop

            'select the unused name for temp dir
            objOrderedString = New urgcSDK.OrderedString
            With objOrderedString
                .FirstStringMustBeEmpty = True
                .Prefix = strTempBaseDirectory
            End With
            ' Picks the first name in the same sequence that does not exist as this job's folder.
            Do While My.Computer.FileSystem.DirectoryExists(objOrderedString.FullString)
                objOrderedString.NextNumber()
            Loop
            strTempBaseDirectory = objOrderedString.FullString

            Try : My.Computer.FileSystem.CreateDirectory(strTempBaseDirectory) _
            : Catch objTempDirEx As Exception
                Throw New Exception("Ошибка создания папки для временных файлов " & _
                    strTempBaseDirectory & vbCrLf & "Возможно, у вас недостаточно прав " & _
                    "для создания папок в вышележащем каталоге.")
            End Try

            MainForm.TitleSay("Подготовка ...")
            ' The log, the timing totals and the area counter are reset per job, so progress
            ' restarts at 0%.
            dblCurrentArea = 0 : objEventLog = New urgcSDK.urgcEventLog
            objTimeSpanPaint = TimeSpan.Zero : objTimeSpanGlueVertical = TimeSpan.Zero : objTimeSpanGlueHorizontal = TimeSpan.Zero
            ' The log sits next to the database under the raster name with .txt; strGDBFileName
            ' lacks the extension, so .gdb is added to locate its folder.
            objEventLog.StartLog(My.Computer.FileSystem.GetFileInfo(strGDBFileName & _
                ".gdb").DirectoryName & "\" & strRasterName & ".txt", _
                    "Растрирование началось " & Now.ToString & " ...")

            'start rasterization!
            'if it's impossible to raster the whole layout at once,
            'it will be broken into tiles
            Rasterize(0, 0, dblLayoutWidth + Math.PI, strTempBaseDirectory)

            ' These totals are summed over every recursion level of Rasterize.
            objEventLog.LogEvent("Отрисовка фрагментов заняла:", objTimeSpanPaint.ToString)
            objEventLog.LogEvent("Склейка вертикальных фрагментов заняла:", objTimeSpanGlueVertical.ToString)
            objEventLog.LogEvent("Склейка горизонтальных фрагментов заняла:", objTimeSpanGlueHorizontal.ToString)

            'move the TIF file to folder
            Try
                ' The result is the base folder's tempfile.tif; a raster of the same name beside
                ' the database is overwritten.
                My.Computer.FileSystem.MoveFile(strTempBaseDirectory & _
                    "\" & constTempFileName & ".tif", My.Computer.FileSystem.GetFileInfo(strGDBFileName & _
                ".gdb").DirectoryName & "\" & strRasterName & ".tif", True)
            Catch objException As Exception
                Throw New Exception("Ошибка переноса растрового файла-результата из временной папки в папку с ГБД. " & vbCrLf & "Сообщение об ошибке: " & objException.Message)
            End Try

            Try
                ' Cleanup failures are ignored; the next job's first loop deletes any leftovers.
                My.Computer.FileSystem.DeleteDirectory(strTempBaseDirectory, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch objException As Exception
            End Try

            MainForm.TitleSay("Растрирование завершено")
            objEventLog.LogEvent("Растрирование завершено:", " " & Now.ToString & " ...")
            ' Cleared so that the next job's error handler sees no log until that job starts its
            ' own.
            objEventLog = Nothing

        Catch objException As Exception
            ' Runs on any failure in this method, including errors raised again from Rasterize.
            Dim objOrderedString2 As New urgcSDK.OrderedString

            'delete all temp folders ...
            With objOrderedString2
                .FirstStringMustBeEmpty = True
                .Prefix = strTempBaseDirectory
            End With
            ' Until "\TMPRASTR" is appended, strTempBaseDirectory is the temporary folder itself or a
            ' drive root, and no folder of this job exists yet.
            Do While strTempBaseDirectory.Contains("\TMPRASTR") AndAlso _
                My.Computer.FileSystem.DirectoryExists(objOrderedString2.FullString)
                Try : My.Computer.FileSystem.DeleteDirectory(objOrderedString2.FullString, _
                FileIO.DeleteDirectoryOption.DeleteAllContents) : Catch objEx As Exception : End Try
                objOrderedString2.NextNumber()
            Loop

            ' With a started log, the error is written there; otherwise it is shown with the job's
            ' position, such as job 2 of 5.
            If Not (objEventLog Is Nothing) Then _
                objEventLog.LogEvent("Ошибка исполнения:", objException.Message) _
            Else zenveLia.Messages.ErrorMessage("Задание " & intJobCounter & " из " & _
                colJobs.Count & ": " & objException.Message, "Ошибка исполнения:")
            ' A failed job's log is not the next job's.
            objEventLog = Nothing
        End Try

        ' Reached after both success and failure, so the database is closed either way.
        TerminateOL()

    End Sub

    ''' <summary>
    ''' Deletes leftover ImageMagick temp files named magick-* from the folders named by TMP and
    ''' TEMP.
    ''' </summary>
    Private Sub ClearMagickTempFiles()
        'dealing with ImageMagick temp files
        '-- location order from ImageMagick documentation:
        'http://www.imagemagick.org/script/resources.php#temporary
        ' 1. the value of the MAGICK_TMPDIR environment variable.
        ' 2. the value of the TMPDIR environment variable.
        ' 3. the value of the TEMP environment variable. (win32)
        ' 4. the value of the TMP environment variable. (win32)
        ' 5. the current working directory.
        Dim IMTempDirs As String() = {"TMP", "TEMP"}
        Dim intFilesDeleted As Integer = 0
        Dim intCounter As Integer
        Dim strCurrentTempFile As String

        ' An unset variable or a folder that cannot be listed is skipped, as is any file that
        ' cannot be deleted.
        For intCounter = 0 To IMTempDirs.Length - 1
            Try : For Each strCurrentTempFile In _
            My.Computer.FileSystem.GetFiles( _
                My.Application.GetEnvironmentVariable( _
                IMTempDirs(intCounter)), _
                FileIO.SearchOption.SearchTopLevelOnly, _
                "magick-*.*")
                    Try
                        My.Computer.FileSystem.DeleteFile( _
                        strCurrentTempFile)
                        intFilesDeleted += 1
                    Catch objDeleteException As Exception
                        ' Try again with other file if possible ...
                    End Try
                Next strCurrentTempFile
            Catch objEnvException As Exception : End Try
        Next intCounter
    End Sub

    ''' <summary>
    ''' Settings of one queued job; RasterizeLayout copies them into the module globals of the same
    ''' names.
    ''' </summary>
    Public Class RasterizeParameters
        Public strGDBFileName, strLayoutName As String
        Public intResolution As Integer
        Public boolDoItSlower As Boolean
        Public strRasterName As String
    End Class

End Module
