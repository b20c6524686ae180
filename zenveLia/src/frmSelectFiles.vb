''' <summary>
''' Lets the user pick files of one extension, either one by one through a multi-select dialog or as
''' every matching file in a chosen folder, optionally including its subfolders. Prompt, Extension
''' and InitFolder are set before the form is shown. Each button handler clears SelectedFiles,
''' refills it and stores the folder used in InitFolder, so the next dialog opens there. The form
''' hides itself only when at least one file was found; after a dialog exception or an empty result
''' it shows an error box and stays open.
''' </summary>
Public Class frmSelectFiles

    ''' <summary>
    ''' SelectedFiles hands out this same collection, so a reference a caller already holds sees
    ''' later Clear and Add calls.
    ''' </summary>
    Private colSelectedFiles As ObjectModel.Collection(Of String)

    Private strPrompt As String, strExtension As String, strInitFolder As String

    Public ReadOnly Property SelectedFiles() As ObjectModel.Collection(Of String)
        Get
            Return colSelectedFiles
        End Get
    End Property
    Public Property Prompt() As String
        Get
            Return strPrompt
        End Get
        Set(ByVal String_Real As String)
            If String_Real Is Nothing Then
                strPrompt = String.Empty
            Else
                strPrompt = String_Real
            End If
        End Set
    End Property
    Public Property Extension() As String
        Get
            Return strExtension
        End Get
        Set(ByVal String_Real As String)
            If String_Real Is Nothing Then
                strExtension = String.Empty
            Else
                strExtension = String_Real
                ' Left takes one character here because ".".Length is 1; for example "txt" becomes
                ' ".txt", while ".csv" is kept as it is.
                If strExtension <> String.Empty AndAlso Microsoft.VisualBasic.Strings.Left(strExtension, ".".Length) <> "." Then
                    strExtension = "." & strExtension
                End If
            End If

            ' Nothing and the empty string both end as ".*", so the dialog filter and the search
            ' pattern become "*.*" and match every file.
            If strExtension = String.Empty Then strExtension = ".*"
        End Set
    End Property
    Public Property InitFolder() As String
        Get
            Return strInitFolder
        End Get
        Set(ByVal String_Real As String)
            If String_Real Is Nothing Then
                strInitFolder = String.Empty
            Else
                strInitFolder = String_Real
            End If
        End Set
    End Property

    Private Sub ButtonSomeFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSomeFiles.Click
        SelectedFiles.Clear()
        Dim arrSelectedFiles() As String
        Try
            ' The filter is display text, a bar, then the pattern; for Extension ".txt" the
            ' pattern part is "*.txt".
            arrSelectedFiles = FileDialogs.GetExistingFileNameMultiselect( _
                                                Me.Prompt, _
                                                "Файлы типа " & Me.Extension & "|*" & Me.Extension, _
                                                Me.InitFolder _
                                            )
        Catch ex As Exception
            ' Cancelling the dialog throws. Its message is shown and the form stays open.
            Messages.ErrorMessage(ex.Message, String.Empty)
            Exit Sub
        End Try
        If arrSelectedFiles.Length > 0 Then
            Dim counter As Integer
            For counter = 0 To arrSelectedFiles.Length - 1
                SelectedFiles.Add(arrSelectedFiles(counter))
            Next
            ' The folder of the first chosen file becomes the start folder for the next selection.
            Me.InitFolder = My.Computer.FileSystem.GetFileInfo(arrSelectedFiles(0)).DirectoryName
        Else
            ' Leaving before Hide keeps the form visible, and SelectedFiles is left empty.
            Messages.ErrorMessage("Не было выбрано ни одного файла.", String.Empty)
            Exit Sub
        End If
        Me.Hide()
    End Sub

    Private Sub ButtonAllFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllFiles.Click
        Me.SelectedFiles.Clear()
        Dim colFiles As ObjectModel.ReadOnlyCollection(Of String)
        ' IIf returns Object and evaluates both branches, so the result is converted back to
        ' SearchOption on assignment; both branches are constants here.
        Dim option_real As FileIO.SearchOption = IIf( _
                                            Me.CheckBoxAllSubfolders.Checked, _
                                            FileIO.SearchOption.SearchAllSubDirectories, _
                                            FileIO.SearchOption.SearchTopLevelOnly)
        Try
            ' InitFolder is replaced by the chosen folder before the search, so it both drives
            ' GetFiles below and seeds later dialogs.
            Me.InitFolder = FileDialogs.GetFolderName( _
                                Me.Prompt, _
                                Me.InitFolder, _
                                False _
                            )
        Catch ex As Exception
            Messages.ErrorMessage(ex.Message, String.Empty)
            Exit Sub
        End Try
        ' The wildcard is "*" plus Extension, for example "*.txt", or "*.*" with the default
        ' extension.
        colFiles = My.Computer.FileSystem.GetFiles( _
                        Me.InitFolder, _
                        option_real, _
                        New String() {"*" & Me.Extension} _
                   )
        If colFiles.Count > 0 Then
            Dim strFileName As String
            For Each strFileName In colFiles
                Me.SelectedFiles.Add(strFileName)
            Next strFileName
        Else
            Messages.ErrorMessage("Не было выбрано ни одного файла.", String.Empty)
            Exit Sub
        End If
        Me.Hide()
    End Sub

    ''' <summary>
    ''' These defaults match what the setters produce for Nothing: Prompt and InitFolder are empty
    ''' and Extension is ".*", so no property starts out as Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        colSelectedFiles = New ObjectModel.Collection(Of String)
        strPrompt = String.Empty
        strExtension = ".*"
        strInitFolder = String.Empty
    End Sub
End Class
