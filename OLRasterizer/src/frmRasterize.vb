Imports System.Collections.ObjectModel
Imports zenveLia
Imports urgcSDK
Imports syteDor

Public Class frmRasterize
  ' Этот класс определяет диалоговое окно, 
  ' позволяющее выбрать макет и разрешающую
  ' способность растрирования.
	Private Const constDefaultFormCaption As String = _
"Добавление макета для растрирования" ' Заголовок формы
	
	''' <summary>
	''' This mirrors ComboLayouts.Items and is refilled on each GDB pick.
	''' </summary>
	Private colLayoutNames As New Collection(Of String)   ' Список имён макетов

  ' Сообщить на панели состояния ComboLayouts    
	Private Sub BannerSay(ByRef msg As String)
		Try
			' Messages go into the combo's own text, replacing any typed layout name.
			ComboLayouts.Text = msg
			Me.Refresh()
		Catch ex As Exception
		End Try
	End Sub
    

  ' Начать функцию поставки задания растрировать выбранный макет
	Private Sub ButtonRasterize_Click( _
		 ByVal eventSender As System.Object, _
		 ByVal eventArgs As System.EventArgs) _
 		 Handles ButtonRasterize.Click
		Dim RP As Head.RasterizeParameters ' Параметры растрирования

		intResolution = 0 ' Сбрасываем разрешение DPI

  	Try ' Узнать разрешение
			' Fix drops any fraction, so "300.7" gives 300. Text CDbl cannot parse throws here
			' too, and both cases end in the same warning.
			intResolution = Fix(CDbl(TxtResolution.Text))
			' An out-of-range value is thrown only to reach the shared warning and exit below.
			If intResolution < 10 Or intResolution > 600 Then
				Throw New System.Exception
			End If
		Catch e As Exception
  		Messages.WarningMessage("Разрешение должно быть задано целым числом от 10 до 600 (точек на дюйм)", String.Empty)
	  	Exit Sub
		End Try

		Try ' Запросить имя файла вывода
			' The combo text can be typed or overwritten by BannerSay, so it is checked against
			' colLayoutNames rather than trusted.
			strLayoutName = ComboLayouts.Text
			If strLayoutName Is Nothing Then strLayoutName = String.Empty

			' Если в списке есть выбранный макет, то задать файл вывода
			If colLayoutNames.Contains(strLayoutName) Then 
       ' Проверить длину пути/имени результирующего файла
      objRasterFileNameDialog.MaxLengthOfName = _
        Math.Min(50, 254 - _
              (My.Computer.FileSystem.GetFileInfo( _
                  strGDBFileName & ".gdb").DirectoryName.Length + _
                  (("\" & ".tif").Length)))
      ' The limit is 254 minus the folder length and 5 for "\" and ".tif", capped at 50. For a
      ' 20-character folder that is 254 - 25 = 229, so 50 is used. A 246-character folder gives 3,
      ' which is below 5 and aborts.
      If objRasterFileNameDialog.MaxLengthOfName < 5 Then
        Throw New System.Exception( _
          "Слишком длинный путь к ГБД, невозможно создать " & _
          "растровые файлы." & vbCrLf & _
          "Сократите имена папок, входящие в путь, и " & _
          "попробуйте снова.")
        
      End If

      ' Задать файл вывода
      objRasterFileNameDialog.FileName = strLayoutName
      ' Cancelling throws, so the handler below shows the message and turns every control back on.
      If objRasterFileNameDialog.ShowDialog <> _
                        System.Windows.Forms.DialogResult.OK Then
				' Если пользователь отказался создавать .TIF,
        ' то не растрируем
        ' Так что выдаём исключение
        Throw New Exception( _
          "Надо было задать непустое имя растрового файла. " & _
          "Попробуйте снова.")
			End If
			strRasterName = objRasterFileNameDialog.FileName

			RP = New Head.RasterizeParameters
			With RP ' Задаём поля Этого массивного объекта
				.strGDBFileName = strGDBFileName    ' Файл ГБД
				.strLayoutName = strLayoutName      ' Имя макета
				.intResolution = intResolution      ' Разрешение, dpi
				.boolDoItSlower = boolDoItSlower    ' Замедлять или нет?
				.strRasterName = strRasterName      ' Файл .TIF-вывода
			End With
  		' Задать это заявление на поставку
			colJobs.Add(RP)

			' The job is already in colJobs, so closing only hides the dialog.
			Call BannerSay("Выберите макет из списка")
     	' Сделать так, чтобы диалог исчез, а при выходе из программы было автоматически растрировано
  		Me.Close( )
		Else ' Запретили растрировать
			' Сделать так, чтобы пользователь выбрал клавишу ОК
			Call BannerSay("Выберите макет из списка")
			Messages.WarningMessage(strLayoutName & vbCrLf & "– Макета с таким именем нет в данной ГБД, попробуйте выбрать другой макет из списка.", String.Empty)
			' Rasterizing stays disabled until a list pick re-enables it in
			' ComboLayouts_SelectedIndexChanged.
			ButtonRasterize.Enabled = False
			CheckBoxSlower.Enabled = False
			TxtResolution.Enabled = False
		End If

		Catch ex As Exception
			ButtonSelectGDB.Enabled = True
			ButtonRasterize.Enabled = True
			CheckBoxSlower.Enabled = True
			ComboLayouts.Enabled = True
			TxtResolution.Enabled = True

			Call BannerSay("Выберите макет из списка")
			Me.Text = constDefaultFormCaption
			Messages.InfoMessage(ex.Message, String.Empty)
		End Try
	End Sub
   
  ' Загрузка из файла ГБД и открытие диалога
  ' Какой макет растрировать
	Private Sub ButtonSelectGDB_Click( _
			 ByVal eventSender As System.Object, _
			 ByVal eventArgs As System.EventArgs) _
			 Handles ButtonSelectGDB.Click
		' Static keeps the last picked path between clicks, to start the next file dialog there.
		Static strInitialGDB As String ' Последнее выбранное имя ГБД.
    ' Это имя используется для того,
    ' чтобы оно отображалось как начальное 
    ' имя пути при выборе файла ГБД.
		' Сделать так, чтобы пользователь выбрал ГБД
		Call BannerSay("Выберите ГБД")

    ' Сбросить имя ГБД для растрового файла
		strGDBFileName = String.Empty

    ' On the first click the Static variable is still Nothing.
    If strInitialGDB = Nothing Then strInitialGDB = String.Empty

    Try 
      strInitialGDB = FileDialogs.GetExistingFileName( _
        "Выберите ГБД:", _
        "*.gdb - файлы ГБД|*.gdb|Все файлы (*.*)|*.*", strInitialGDB)
    Catch ex As Exception
      Messages.ErrorMessage( _
        "Ошибка диалога выбора имени файла. " & _
        vbCrLf & "Сообщение об ошибке:" & vbCrLf & ex.Message, String.Empty)
      Exit Sub
    End Try
    
    ' Заново записать имя файла ГБД
    strGDBFileName = strInitialGDB
    ' Загрузить макеты из ГБД
    colLayoutNames.Clear()
    ComboLayouts.Items.Clear()

    ' Сообщить пользователю о том, что загружается ГБД
    Call BannerSay("Подождите ...")
    ButtonRasterize.Enabled = False
    CheckBoxSlower.Enabled = False
    ComboLayouts.Enabled = False
    TxtResolution.Enabled = False

    ' Отбросить расширение «.gdb»
    strGDBFileName = Microsoft.VisualBasic.Left(strGDBFileName, strGDBFileName.Length - 4)

    Try
      Head.ReloadGDB()
    Catch ex As Exception
      Messages.ErrorMessage(ex.Message, String.Empty)
      ' Controls disabled above stay disabled, and only ButtonSelectGDB lets the user retry.
      Exit Sub
    End Try
    

    Try
      If objGDB.Layouts.Count > 0 Then
        Dim objLayout As GDBEngineLib.GDBLayout
        ' Перечесть все макеты и добавить их имена
        ' в список выбора
        For Each objLayout In objGDB.Layouts        ' Перечесть макеты
          colLayoutNames.Add(objLayout.Name)
          ComboLayouts.Items.Add(objLayout.Name)
        Next
        ComboLayouts.Enabled = True
        Call BannerSay("Теперь выберите макет из списка")
      Else
        Call BannerSay("В этой ГБД нет макетов")
        Messages.WarningMessage( _
          "В этой ГБД нет ни одного макета, растрировать нечего", String.Empty)
        Call BannerSay("Сначала выберите ГБД")
      End If
    Catch ex As Exception
      ' При чтении макетов случился сбой
      Messages.ErrorMessage( _
        "Ошибка чтения имён макетов ГБД" & vbCrLf & _
        "Сообщение об ошибке:" & vbCrLf & ex.Message, String.Empty)
    End Try
 
    ' This runs even when reading layouts failed. Only the names are kept, so the GDB can be
    ' closed.
    Head.TerminateOL() ' Закрыть ГБД
	End Sub
    
  ' Подготовиться к тому, чтобы заставить пользователей
  ' выбрать макет для растрирования
	Private Sub frmRasterize_Shown( _
			 ByVal eventSender As System.Object, _
			 ByVal eventArgs As System.EventArgs) _
			 Handles MyBase.Shown
		Me.Text = constDefaultFormCaption
		ButtonRasterize.Enabled = False
		CheckBoxSlower.Enabled = False
		ComboLayouts.Enabled = False
		TxtResolution.Enabled = False

	' Заставить пользователя выбрать ГБД и макет
		Call BannerSay("Сначала выберите ГБД")


	End Sub
    
  ' Закрыть ГБД после закрытия диалога
	Private Sub frmRasterize_FormClosed( _
			 ByVal eventSender As System.Object, _
			 ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) _
			 Handles MyBase.FormClosed
		' This runs however the dialog closes, including after a queued job.
		Call TerminateOL() ' Закрыть ГБД
	End Sub
    
	Private Sub CheckBoxSlower_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxSlower.CheckedChanged
		boolDoItSlower = CheckBoxSlower.Checked
	End Sub
    
	Private Sub ComboLayouts_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboLayouts.SelectedIndexChanged
    TxtResolution.Enabled = True
		ButtonRasterize.Enabled = True
		CheckBoxSlower.Enabled = True
	End Sub

	Private Sub frmRasterize_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
	
	End Sub
End Class
