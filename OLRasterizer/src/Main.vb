''' <summary>
''' Paints one named layout of a demo geodatabase into a single BMP without tiling. It opens the
''' engine and database at a fixed path, creates a screen painter for the layout, paints it, saves
''' the viewport image, reports the file name and closes the database and engine.
''' </summary>
Module Main

#Region "Constants"

      Private Const GDB_NAME As String = "City"
      Private Const LAYOUT_NAME As String = "Город Энск"
      Private Const IMAGE_FILE_NAME As String = "GDBLayout.bmp"

#End Region


   Public Sub Main2()

      Dim objGDB As GDBEngineLib.IGDBGeoDatabase
      Dim objGDBEngine As GDBEngineLib.IGDBEngine
      Dim objLayout As GDBEngineLib.IGDBLayout
      Dim objPainter As GDBEngineLib.IGDBLayoutPainter

      'Получаем ссылку на геобазу с помощью серверного интерфейса OL4Win
      Dim strFileName As String
      strFileName = "C:\Documents and Settings\All Users\Application Data\ObjectLand\DEMO\City" 'Windows 2000
      objGDBEngine = New GDBEngineLib.GDBEngine
      objGDB = objGDBEngine.OpenGDB(strFileName, 0, "", "", "")

      ' Создаем ссылку на выбранный макет, сейчас это "Город Энск"
      objLayout = objGDB.Layouts.Item(LAYOUT_NAME)

      objPainter = objLayout.CreatePainter(GDBEngineLib.GdbGraphMediumTypes.gmtScreen)

      Dim strImageFileName As String = "C:\Documents and Settings\All Users\Application Data\ObjectLand\DEMO\" & IMAGE_FILE_NAME
      ' Paint runs before GetImage, the same order Head uses for each strip; here the whole layout
      ' is painted in one call with no memory fallback.
      objPainter.Paint()
      objPainter.GetImage(GDBEngineLib.GDBGetImageTypes.glViewport, strImageFileName)

      MsgBox("Изображение макета """ & objLayout.Name & """" & vbCrLf & _
          "сохранено в файл " & strImageFileName)

      ' Закрываем базу и OL-COM-сервер
      objGDB.Close()
      objGDBEngine.Close()
      objGDBEngine = Nothing
   End Sub

End Module
