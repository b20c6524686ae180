Imports Xunit
Imports System.Drawing
Imports System.Windows.Forms
Imports OL_Rasterizer

' Head keeps its job in module fields and reports through forms: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class RasterizeLayoutTests

    ''' <summary>
    ''' Runs one job as MainForm does, on a copy of the sample database with MoreLayouts added,
    ''' through the GIS engine's stand-in and the ImageMagick scripts; returns the database's folder.
    ''' </summary>
    Private Shared Function RunJob(Layout As String, Resolution As Integer, Slower As Boolean, Optional MoreLayouts As String = "") As String
        ' A fresh random folder for each call keeps each job's database copy, raster and log apart
        ' from those of every other run.
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(Folder)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "City.gdb"), IO.Path.Combine(Folder, "City.gdb"))
        ' Appending the default empty text leaves the copy equal to the sample; the refusal test
        ' uses this to add its own layouts.
        IO.File.AppendAllText(IO.Path.Combine(Folder, "City.gdb"), MoreLayouts)
        ' TMP points at the job's own folder, so a temporary folder the job makes lands beside the
        ' database. There the first test can check that TMPRASTR is gone, and the refusal test can
        ' look at what is left.
        Environment.SetEnvironmentVariable("TMP", Folder)
        ' MainForm fills strIMExecutable from MAGICK_HOME. Here it is set directly to the
        ' ImageMagick folder five levels above the test binaries.
        Head.strIMExecutable = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/ImageMagick"))
        ' MainForm's loop sets intJobCounter before each RasterizeLayout call, and a single job
        ' here counts as job 1.
        Head.intJobCounter = 1
        ' strGDBFileName carries no ".gdb", which matches what frmRasterize keeps after cutting
        ' the extension. The raster name "raster" yields raster.tif and raster.txt beside the
        ' database.
        Head.RasterizeLayout(New Head.RasterizeParameters With {
            .strGDBFileName = IO.Path.Combine(Folder, "City"), .strLayoutName = Layout,
            .intResolution = Resolution, .boolDoItSlower = Slower, .strRasterName = "raster"})
        Return Folder
    End Function

    Private Shared Function PixelSize(FileName As String) As Size
        ' Image.FromStream needs its stream open while the image is in use, so the size is read
        ' inside the Using; closing both afterwards releases the file. The two False arguments
        ' skip embedded colour management and full validation of the image data.
        Using Stream As New IO.FileStream(FileName, IO.FileMode.Open), Picture As Image = Image.FromStream(Stream, False, False)
            Return Picture.Size
        End Using
    End Function

    <Fact>
    Public Sub RasterizesALayoutToATiffAndALogBesideTheDatabase()
        Dim Folder As String = RunJob("Город Энск", 100, False)
        Assert.Equal(New Size(1169, 827), PixelSize(IO.Path.Combine(Folder, "raster.tif")))
        Dim Log As String = IO.File.ReadAllText(IO.Path.Combine(Folder, "raster.txt"))
        ' The log must open with the start line, carry the finish line and contain no error text.
        Assert.StartsWith("Растрирование началось", Log)
        Assert.Contains("Растрирование завершено:", Log)
        Assert.DoesNotContain("Ошибка", Log)
        Assert.False(IO.Directory.Exists(IO.Path.Combine(Folder, "TMPRASTR")))
    End Sub

    ''' <summary>
    ''' The same layout at 50 dpi, with the slower option on, gives 585 x 413, about half of 1169 x
    ''' 827 at 100 dpi. The 600 dpi row exercises the gluing for a very wide layout at the top
    ''' resolution.
    ''' </summary>
    <Theory>
    <InlineData("Город Энск", 50, True, 585, 413)>
    <InlineData("Панорама", 600, False, 33071, 709)>
    Public Sub GluesStripsAndHalvesIntoTheWholeLayout(Layout As String, Resolution As Integer, Slower As Boolean, Width As Integer, Height As Integer)
        Dim Folder As String = RunJob(Layout, Resolution, Slower)
        Assert.Equal(New Size(Width, Height), PixelSize(IO.Path.Combine(Folder, "raster.tif")))
    End Sub

    <Fact>
    Public Sub EachJobsLogTotalsOnlyItsOwnTimes()
        ' The first job runs only to leave its timings behind. The second job's log must still
        ' show a gluing time of 00:00:00, which a total carried over from the first job would not.
        RunJob("Город Энск", 50, True)
        Dim Log As String = IO.File.ReadAllText(IO.Path.Combine(RunJob("Город Энск", 100, False), "raster.txt"))
        Assert.Contains(" Склейка вертикальных фрагментов заняла: 00:00:00" & vbCrLf, Log)
    End Sub

    <Fact>
    Public Sub AJobRefusedBeforeItsLogStartsIsReportedAndKeepsTheTempFolder()
        ' Folder is assigned inside the lambda, so it is declared outside it.
        Dim Folder As String = Nothing
        ' The first job fails once its log is started, the second on the free space check.
        Dim Captions = CloseModalWindows(Sub()
                                              RunJob("Пустой", 100, False, "Пустой;0;0")
                                              Folder = RunJob("Весь свет", 600, False, "Весь свет;10000;10000")
                                          End Sub)
        ' Captions gathers every modal window that either job opens, so exactly one error window,
        ' with this caption, may appear across both jobs.
        Assert.Equal({"Ошибка исполнения:"}, Captions)
        ' The database copy is still in place after the refused job.
        Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "City.gdb")))
    End Sub

End Class

Public Class RasterFileNameDialogTests

    <Fact>
    Public Sub OKWithAnEmptyNameKeepsTheDialogOpen()
        ' MaxLengthOfName is set in the initializer, before anything reads FileName, because a
        ' limit of 0 would cut every name to nothing. Show rather than ShowDialog keeps the dialog
        ' itself non-modal, so CloseModalWindows closes only the message window.
        Using Dialog As New FormRasterFileName With {.MaxLengthOfName = 50}
            Dialog.Show()
            Assert.Equal({"Ошибка: не было задано имя файла"},
                         CloseModalWindows(Sub() Dialog.AcceptButton.PerformClick()))
            ' ButtonOK_Click sets DialogResult only for a non-empty trimmed name, so it stays None
            ' here.
            Assert.Equal(DialogResult.None, Dialog.DialogResult)
        End Using
    End Sub

End Class

Friend Module ModalWindows

    ''' <summary>
    ''' Runs the action while a timer closes each modal window it opens, as a user cancelling a
    ''' dialog or answering a message box would; returns their captions.
    ''' </summary>
    Friend Function CloseModalWindows(Action As Action) As List(Of String)
        Dim Captions As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread through whatever message loop is running,
        ' including the loop of a modal window that Action is blocked in; this is how it reaches
        ' windows opened inside Action.
        Using Clicker As New Timer With {.Interval = 100}
            AddHandler Clicker.Tick, Sub()
                                         ' ToList takes a snapshot because closing a form changes
                                         ' Application.OpenForms while it is being walked. Forms
                                         ' shown with Show are not Modal and stay open.
                                         For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(Item) Item.Modal).ToList()
                                             Captions.Add(Box.Text) : Box.Close()
                                         Next
                                     End Sub
            Clicker.Start()
            ' If Action opens no modal window, nothing is closed and the list comes back empty.
            ' Disposing the timer at End Using stops any further ticks.
            Action()
        End Using
        Return Captions
    End Function

End Module
