' Form logic for taking camera snapshots into a temporary file, fetching a prescan preview through
' shared memory, and saving, exporting or printing the documents held in m_MultiDok. DoSnapshot
' only proceeds when m_bFormClosing, m_bLockSnapshot, m_bLockEvents and m_bScanRunning all allow
' it. SwitchCameraActive sets m_bLockEvents, and ChangeFileNameDialog holds m_bLockSnapshot while
' its modal dialog is open. Both export paths get the OCR language from GetOCRLanguage before
' calling an async export on m_MultiDok. The favourite export also writes global compression
' settings through SetArchiveExportCompression before it starts.
Imports System.Runtime.InteropServices
Imports System.IO
Imports Newtonsoft.Json

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

#Region "PRIVATE CONSTANTS"

#Region "PRIVATE MEMBERS"

	'Multi-Scan

	'SpecialVersion BAG PriviLor

	'Contains all settings from the SC_Cam17.xml file

	'Keep the form while busy closing the application to avoid modification and errors by the camera sdk

	'--- Auto Feeding
	'Keep track of AutoFeed DPI/Colormode settings for the current open session

	'holds the configured language

	'True if a page will be appended

	'Autoname in workspace file format (for example: "HP202010-")
	'Holds the path of the last destination folder where files are exported to (for example ("Send"))


#End Region

#End Region

#Region "PRIVATE FUNCTIONS"

	''' <summary>
	''' Get the prescan image for single scan
	''' </summary>
	Private Sub DoPrescanOperation()
		' Width and height are filled by reference from GetPreScanImage, and they are only used
		' when that call returns a non-negative code.
		Dim iWidth As Integer = 0
		Dim iHeight As Integer = 0

		'Prescan image for multiscan not yet implemened
		If Not Me.MyAutoscanRibbon1.RButton_Extras_Multiscan.ToggleState Then
			If (Me.CamControl1.GetPreScanImage(1, iWidth, iHeight) >= 0) Then
				' The bitmap is 24 bpp, so each pixel takes three bytes; it is disposed at the end
				' of the Using block.
				Using bmpTemp As New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)
					Dim strKeypath As String = "Landator_OCX_Prescan"
					' The buffer size allows a tenth more than the raw pixel bytes: for 1000x800,
					' 1000*800*3 = 2,400,000, times 1.1 gives 2,640,000.
					Dim iValueLength As Integer = CInt(iWidth * iHeight * 3 * 1.1)
					' The previous prescan image is replaced only when the shared-memory read
					' succeeds; on failure m_PrescanImage keeps its old bitmap.
					If (GetColorBitmapFromSharedMem(strKeypath, iValueLength, bmpTemp)) Then
						If (m_PrescanImage IsNot Nothing) Then
							m_PrescanImage.Dispose()
							m_PrescanImage = Nothing
						End If
						' The channel order is swapped in place before cloning, so the stored copy
						' already has the converted order.
						m_toolboxHelper.BGRtoRGB(bmpTemp)
						' A clone is kept because bmpTemp is disposed when the Using block ends,
						' and the clone then stays owned by m_PrescanImage.
						m_PrescanImage = CType(bmpTemp.Clone(), Bitmap)

						' The Bookmode toggle state is passed through unchanged as the Boolean
						' argument.
						If Me.MyAutoscanRibbon1.RButton_Extras_Bookmode.ToggleState Then
							m_MultiDok.AddPrescanImageToCurrentDocument(m_PrescanImage, True)
						Else
							m_MultiDok.AddPrescanImageToCurrentDocument(m_PrescanImage, False)
						End If
					End If
				End Using
			End If
		Else
			' In multiscan mode no prescan image is fetched at all; only the progress display is
			' shown, and only in bookmode.
			If Me.MyAutoscanRibbon1.RButton_Extras_Bookmode.ToggleState Then
				m_MultiDok.ShowProgressInformation()
			End If
		End If
	End Sub

	''' <summary>
	''' Generate ScanFile path
	''' </summary>
	''' <param name="iColormode"></param>
	''' <returns>Filename and fullpath to be used to save the temporary scan into (e.g C:\Users\MyUser\AppData\Temp\Scan.tif</returns>
	Private Function GenerateTemporaryScanFilename(ByVal iColormode As Integer) As String
		' Both candidate files are deleted on every call, whatever the colormode, so neither name
		' is left over from an earlier scan. Delete failures are swallowed, and the old file then
		' stays.
		Dim strFileName As String = ""

		strFileName = m_strApplicationTempFolder & "\Scan"
		Dim strFileNametif As String = strFileName & ".tif"
		Dim strFileNamejpg As String = strFileName & ".jpg"
		If (IO.File.Exists(strFileNamejpg)) Then
			Try
				IO.File.Delete(strFileNamejpg)
			Catch ex As Exception
			End Try
		End If
		If (IO.File.Exists(strFileNametif)) Then
			Try
				IO.File.Delete(strFileNametif)
			Catch ex As Exception
			End Try
		End If

		' Colormode 3 gives Scan.tif and every other value gives Scan.jpg. For example, with temp
		' folder C:\Temp, mode 3 returns C:\Temp\Scan.tif and mode 1 returns C:\Temp\Scan.jpg.
		If iColormode = 3 Then
			strFileName = strFileNametif
		Else
			strFileName = strFileNamejpg
		End If

		Return strFileName
	End Function

	''' <summary>
	''' Do Snapshot function
	''' </summary>
	''' <param name="bAppend"></param>
	Private Sub DoSnapshot(ByVal bAppend As Boolean, Optional ByVal bForceDuringDisabledScanButton As Boolean = False)

		Dim strFileName As String

		Dim iColormode As Integer

		' Zero converts to False, so a snapshot is refused unless the checks below set it.
		Dim bCanSnapshot As Boolean = 0

		'If not too close to form auto close
		If (Not m_bFormClosing) Then
			'If locking status not set (by a process )
			bCanSnapshot = (Not m_bLockSnapshot)
			'A scan operation is already running
			bCanSnapshot = bCanSnapshot And (Not m_bLockEvents)
			If (bCanSnapshot) Then
				' bForceDuringDisabledScanButton lets a caller snapshot even while Btn_Scan is
				' disabled; the other locks still apply.
				If (bForceDuringDisabledScanButton = True Or Me.Btn_Scan.Enabled()) Then

					If (Not m_bScanRunning) Then
						' The flag is set before DoEvents, so a re-entrant call triggered by
						' pumped messages stops at the m_bScanRunning check. Nothing in this
						' method clears it again.
						m_bScanRunning = True
						Me.Cursor = Cursors.WaitCursor
						Application.DoEvents()
						'AUTOFEED STANDALONE CODE...
						If m_bUseConfigFile Then
							' Colormode precedence: the config file wins. Next comes the autofeed
							' colormode, when the autofeed GUI is on and a mode was set. Otherwise
							' the stored Colormode setting is used, defaulting to "1".
							iColormode = m_configFile.Color
						Else
							'If autofeed GUI is NOT enabled
							If (Not m_bAutoFeedGUI) Then
								iColormode = CInt(m_toolboxHelper.GetSetting("Colormode", "1"))
							Else
								If (m_bAutoFeedColorModeSet) Then
									iColormode = m_iAutoFeedColorMode
								Else
									iColormode = CInt(m_toolboxHelper.GetSetting("Colormode", "1"))
								End If
							End If
						End If

						' The filename is generated after the colormode is known, because the mode
						' decides between .tif and .jpg.
						strFileName = GenerateTemporaryScanFilename(iColormode)
						Me.CamControl1.SetAnimation(CInt(m_toolboxHelper.GetSetting("AnimationTime", "2")), 1)
						' Only modes 1 to 3 are sent to the camera; any other value leaves the
						' camera's current mode unchanged while the file still gets .jpg.
						If (iColormode = 1 Or iColormode = 2 Or iColormode = 3) Then
							Me.CamControl1.SetColorMode(iColormode)
							Me.CamControl1.SetSaveColorMode(iColormode)
						End If


						'If Auto feed GUI is NOT enabled
						If (Not m_bAutoFeedGUI) Then
							If m_bUseConfigFile Then
								Me.CamControl1.SetSaveDPI(m_configFile.DPI)
							Else
								Me.CamControl1.SetSaveDPI(m_iSaveDPI)
							End If
						Else
							Me.CamControl1.SetSaveDPI(m_iAutoFeedDPI)
						End If

						' A fresh handler clears its list and removes any existing snapshot files
						' for this name before the scan starts.
						Dim FileDetector As New clsMultiDetectHandler
						FileDetector.ClearList()
						FileDetector.ClearSnapshotFiles(strFileName)
						m_strSnapshotFilename = strFileName
						' The sound option comes from the config file when it is used, otherwise
						' from m_Options. Only the value 1 switches feature 11 on; anything else
						' sends 0.
						If m_bUseConfigFile Then
							If m_configFile.Sound = 1 Then
								Me.CamControl1.SetSpecialFeatures(11, 1)
							Else
								Me.CamControl1.SetSpecialFeatures(11, 0)
							End If
						Else
							If m_Options.ScanSound = 1 Then
								Me.CamControl1.SetSpecialFeatures(11, 1)
							Else
								Me.CamControl1.SetSpecialFeatures(11, 0)
							End If
						End If

						' The append flag is stored in a field, so the append-or-new decision is
						' available after DoScan is called.
						m_bPageSnapshotMode = bAppend
						Me.Cursor = Cursors.Default
						DoScan(strFileName, iColormode)
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Switches events ON or OFF
	''' </summary>
	''' <param name="bActive">boolean to turn events on or off</param>
	Private Sub SwitchCameraActive(ByVal bActive As Boolean)
		' m_bLockEvents changes before live view is started or stopped. The lock state therefore
		' changes even when m_bInitialized is False or StartLive/StopLive throws, since those
		' exceptions are swallowed.
		If (bActive) Then
			m_bLockEvents = False
			Try
				If (m_bInitialized) Then Me.CamControl1.StartLive()
			Catch ex As Exception

			End Try
		Else
			m_bLockEvents = True
			Try
				If (m_bInitialized) Then Me.CamControl1.StopLive()
			Catch ex As Exception

			End Try


		End If
	End Sub

	''' <summary>
	''' Snapshots are blocked while the modal name dialog is open and unblocked at the end. Only OK
	''' stores the new name, in the Autoname setting and the ribbon textbox; Cancel keeps
	''' m_strDateiName.
	''' </summary>
	Private Sub ChangeFileNameDialog()
		m_bLockSnapshot = True
		Dim dialog As New DateinamenDlg
		dialog.TB_Dateiname.Text = m_strDateiName
		dialog.Text = m_clsLanguage.GetText("Autoscan_Filedialog_Title_Text", "automatic file naming")
		' The characters the name may not contain are appended to the localized error message.
		dialog.strMessage = m_clsLanguage.GetText("Autoscan_Filedialog_NoFilename_Text", "invalid filename or invalid characters entered:") & """/\*?<>|:"
		dialog.OK_Button.Text = m_clsLanguage.GetText("Autoscan_Filedialog_OKButton_Text", "OK")
		dialog.Cancel_Button.Text = m_clsLanguage.GetText("Autoscan_Filedialog_CancelButton_Text", "Cancel")

		dialog.Label1.Text = m_clsLanguage.GetText("Autoscan_Filedialog_Label1_Text", "")
		dialog.Label2.Text = "• " & m_clsLanguage.GetText("Autoscan_Filedialog_Label2_Text", "")
		dialog.Label3.Text = "• " & m_clsLanguage.GetText("Autoscan_Filedialog_Label3_Text", "")
		dialog.Label4.Text = "• " & m_clsLanguage.GetText("Autoscan_Filedialog_Label4_Text", "")
		dialog.Label5.Text = "• " & m_clsLanguage.GetText("Autoscan_Filedialog_Label5_Text", "")

		dialog.TB_Dateiname.Focus()
		' The current name is preselected, so typing replaces it.
		dialog.TB_Dateiname.Select(0, dialog.TB_Dateiname.Text.Length)

		If (dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

			Dim strFilename As String = dialog.Dateiname
			m_strDateiName = strFilename
			m_toolboxHelper.SetSetting("Autoname", m_strDateiName)
			Me.MyAutoscanRibbon1.TBox_Sceye_Autoname.Text = m_strDateiName
		End If

		' Close and Dispose each have their own Try, so a failure in Close still lets Dispose run.
		If (dialog IsNot Nothing) Then
			Try
				dialog.Close()

			Catch ex As Exception

			End Try
			Try
				dialog.Dispose()

			Catch ex As Exception

			End Try

			dialog = Nothing
		End If
		m_bLockSnapshot = False
	End Sub

	''' <summary>
	''' This function will alter the global compression types in the .xml file
	''' It is needed to fix the JPEG compression bug
	''' </summary>
	''' <param name="iType"></param>
	''' <param name="iValue"></param>
	Private Sub SetArchiveExportCompression(ByVal iType As Integer, ByVal iValue As Integer)
		Dim strCompression As String = ""
		' Type 0 means JPEG quality: values 1 to 10 give "JPG" plus the value (4 gives "JPG4"),
		' and anything else (0, 11, negatives) gives "JPG7". Any nonzero type gives "LZW".
		If (iType = 0) Then
			Select Case iValue
				Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10
					strCompression = "JPG" & CStr(iValue)
				Case Else
					strCompression = "JPG7"
			End Select
		Else
			strCompression = "LZW"
		End If
		m_toolboxHelper.SetGlobalSetting("Workspace|ExportPDF|Compression", strCompression)

		m_toolboxHelper.SetGlobalSetting("Workspace|Export|Compression|Color", strCompression)

		m_toolboxHelper.SetGlobalSetting("Workspace|Export|Compression|Greyscale", strCompression)
		' Black-and-white export is always set to FAXG4, whatever iType and iValue are.
		m_toolboxHelper.SetGlobalSetting("Workspace|Export|Compression|BW", "FAXG4")
	End Sub

	''' <summary>
	''' Returns the correct language string needed for ocr
	''' </summary>
	''' <returns></returns>
	Private Function GetOCRLanguage() As String
		' Without a config file the options' OCR language is lowercased and returned. With one,
		' indices 0 to 8 map to codes (5 gives "tr"), and unknown indices fall back to "de".
		Dim strLanguage As String = "de"
		If (m_bUseConfigFile = False) Then
			strLanguage = m_Options.OCRLanguage.ToLower()
		Else
			Select Case m_configFile.Language
				Case 0
					strLanguage = "en"

				Case 1
					strLanguage = "de"
				Case 2
					strLanguage = "fr"
				Case 3
					strLanguage = "es"
				Case 4
					strLanguage = "it"
				Case 5
					strLanguage = "tr"
				Case 6
					strLanguage = "ru"
				Case 7
					strLanguage = "nl"
				Case 8
					strLanguage = "pl"
				Case Else
					strLanguage = "de"

			End Select
		End If
		Return strLanguage
	End Function

	''' <summary>
	''' Export Document IN THE WORKSPACE FROM MULTIDOK
	''' </summary>
	''' <param name="aFavourite"></param>
	Private Sub DoTransferFiles_Favourites(ByRef aFavourite As FavData, ByVal bNoChecking As Boolean)

		Dim strCaption As String = ""

		'Prevents Next Scan from counting getting updated and buttons reconnected
		SwitchCameraActive(False)

		Dim iDocumentSelectionCount As Integer

		' bNoChecking skips both the page-count check and the selection check.
		If (bNoChecking = False) Then
			If m_MultiDok.GetTotalDocumentPageCount(False) = 0 Then
				Dim strMessage As String = m_clsLanguage.GetText("docs_favourites_save_no_documents_text", "There are no documents to save.")
				strCaption = m_clsLanguage.GetText("docs_favourites_save_no_documents_title", "Attention")
				MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
				SwitchCameraActive(True)
				Return
			Else

				' With checking on, an empty selection aborts here. The later select-all step is
				' therefore only reached with an empty selection when bNoChecking is True.
				iDocumentSelectionCount = m_MultiDok.GetDocumentSelectionList().Count
				If (iDocumentSelectionCount = 0) Then
					Dim strMessage As String = m_clsLanguage.GetText("save_no_pages_text", "current document has no pages.")
					strCaption = m_clsLanguage.GetText("save_no_pages_title", "Attention")
					MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
					SwitchCameraActive(True)
					Return
				End If
			End If
		End If

		Dim strPath As String = aFavourite.FavPath
		Dim strTargetPath As String = ""
		Dim appForm As Boolean = False

		'IF VIRTUAL SUBFOLDERS ARE ENABLED
		If (aFavourite.VirtualSubFolders = 1) Then
			Dim dirSelection As New frmFolderItemList(aFavourite.FavPath)

			'If no folders found (only filters) show a MessageBox
			If (dirSelection.GetElementCount() = 0) Then

				Dim strMessage As String = m_clsLanguage.GetText("save_no_lnk_virtualfolder", "The folder %folder% has no folder shortcuts").Replace("%folder%", aFavourite.FavPath)
				strCaption = m_clsLanguage.GetText("save_no_lnk_virtualfolder_title", "Attention")
				MsgBox(strMessage, MsgBoxStyle.OkOnly, strCaption)
				appForm = True
			Else
				dirSelection.ShowDialog(Me)

				If (dirSelection.m_strSelectedItem.Length > 0) Then
					strPath = dirSelection.m_strSelectedItem
				Else
					appForm = True
				End If
			End If
			dirSelection.Close()
			dirSelection.Dispose()
			dirSelection = Nothing
		Else

			'(IF VIRTUAL SUBFOLDERS ARE DISABLED)
			Dim bShowSelection As Boolean = (aFavourite.ShowSubFolderSelection > 0)
			If (bShowSelection = True) Then
				Dim dirSelection As New FolderBrowserEx.FolderBrowserDialog
				dirSelection.InitialFolder = aFavourite.FavPath
				dirSelection.AllowMultiSelect = False

				If dirSelection.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
					strPath = dirSelection.SelectedFolder
				Else
					appForm = True
				End If

			End If

		End If
		' Every abort path switches the camera back on. The successful path leaves that to code
		' outside this method.
		If (appForm) Then
			SwitchCameraActive(True)
			Exit Sub
		End If


		If Me.m_MultiDok.GetDocumentSelectionList().Count = 0 Then
			Me.m_MultiDok.SelectAllDocuments()
		End If

		'Export currently only supports absolute path export
		If (strPath.Trim().Length > 0) Then
			strTargetPath = strPath
			Dim bSelectedFolderExists As Boolean = Directory.Exists(strTargetPath)
			If (bSelectedFolderExists = False) Then
				Dim strMessage As String = m_clsLanguage.GetText("docs_favourites_save_foldernotfound_text", "There was a problem saving to this folder:") & vbCrLf & strTargetPath
				strCaption = m_clsLanguage.GetText("docs_favourites_save_foldernotfound_title", "Attention")
				MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
				SwitchCameraActive(True)
				Return
			End If

			Dim strLanguage As String = GetOCRLanguage()

			' The favourite's compression is written to the global settings before the export call
			' starts.
			SetArchiveExportCompression(aFavourite.CompressionType, aFavourite.CompressionQuality)
			'The last SaveTransferFiles Call is always with documents being passed (even if none were selected)
			'the checking of document selection must run before!	
			Me.m_MultiDok.ExportDocumentsAsync(strTargetPath, aFavourite.FavType, strLanguage, aFavourite, True)
			' The last target folder is recorded as soon as the async export is started, not when
			' it finishes.
			Me.m_strLastTargetFolder = strTargetPath
		End If
	End Sub

	Private Sub UserAction_SaveAs()
		Dim strCaption As String = ""
		If m_MultiDok.GetTotalDocumentPageCount(False) = 0 Then
			Dim strMessage As String = m_clsLanguage.GetText("save_no_documents_text", "No document(s) to save")
			strCaption = m_clsLanguage.GetText("save_no_documents_title", "Attention")
			MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
		Else
			Dim iMode As Integer = 0
			'0=normal mode 1= all documents 2= current page mode
			Dim strCurrentDocumentIdentifier As String = ""
			Dim strCurrentPageIdentifier As String = ""
			Dim iCurrentPageIndex As Integer = 0
			Dim strCurrentFilename As String = ""
			Dim strExt As String = ""
			' The four arguments are filled by reference with the current document, page, page
			' index and filename.
			m_MultiDok.GetCurrentDocAndPageIdentifier(strCurrentDocumentIdentifier, strCurrentPageIdentifier, iCurrentPageIndex, strCurrentFilename)
			Dim iSelectionCount As Int32 = Me.m_MultiDok.GetDocumentSelectionList().Count
			'If selection list contains no entries,
			'save current page
			'else save all pages of selected document(s)
			If (iSelectionCount = 0) Then

				Dim iPageCount As New Int32
				iPageCount = m_MultiDok.GetPageCountOfCurrentDocument(strCurrentDocumentIdentifier)
				If iPageCount = 0 Then
					Dim strMessage As String = m_clsLanguage.GetText("save_no_pages_text", "current document has no pages.")
					strCaption = m_clsLanguage.GetText("save_no_pages_title", "Attention")
					MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
					Exit Sub
				Else
					iMode = 2
				End If
			ElseIf (iSelectionCount = 1) Then

				strExt = m_MultiDok.GetImportExtension(strCurrentDocumentIdentifier)
			End If

			Dim bMultipleselection As Boolean = False

			Dim sdlg As New SaveFileDialog
			' A stored path starting with \\ is never used as the start folder; My Documents is
			' used instead. The same rule stops such paths from being stored after saving.
			Dim strSaveFolder As String = CStr(m_toolboxHelper.GetSetting("LastSavePath", ""))
			' The default of -1 means no filter index has been stored, so the dialog's own default
			' applies.
			Dim iLastFilterIndex As Integer = CInt(m_toolboxHelper.GetSetting("LastFilterIndex", CStr(-1)))
			If (iLastFilterIndex >= 0) Then
				sdlg.FilterIndex = iLastFilterIndex
			End If
			If (strSaveFolder.Length > 0) Then
				If (strSaveFolder.StartsWith("\\") = False) Then
					sdlg.InitialDirectory = strSaveFolder
				Else
					sdlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
				End If
			Else
				sdlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
			End If
			If (iMode = 0) Then
				If Me.m_MultiDok.GetDocumentSelectionList().Count = 1 Then
					' For a single selection the name is the document name plus the import
					' extension, and the start folder becomes the import folder when one is known.
					sdlg.FileName = m_MultiDok.GetDocumentName(m_MultiDok.GetDocumentSelectionList()(0)) & strExt
					Dim strFolder As String = Me.m_toolboxHelper.LoadImportPathFromDocumentDetails(strCurrentDocumentIdentifier)
					If (strFolder.Length > 0) Then
						sdlg.InitialDirectory = strFolder
					End If
				Else
					sdlg.FileName = m_clsLanguage.GetText("docs_export_multipleselection", "(multiple documents selected)")
					bMultipleselection = True
				End If
			ElseIf iMode = 1 Then
				sdlg.FileName = m_clsLanguage.GetText("docs_export_multipleselection", "(multiple documents selected)")
				bMultipleselection = True
			ElseIf (iMode = 2) Then
				sdlg.FileName = strCurrentFilename
			End If

			' The filter list has five entries when the PDFP feature is enabled for this camera
			' serial and four otherwise. JPG and PNG therefore sit one position later with the
			' feature.
			If CheckSceyeFeature("PDFP", CStr(Me.CamControl1.GetSerialNum())) Then
				sdlg.Filter = "Tif-File (*.tif)|*.tif*|Pdf-File(*.pdf)|*.pdf|PdfPlus-File(*.pdf)|*.pdf|Jpg-File(*.jpg)|*.jpg|Png-File(*.png)|*.png"
			Else
				sdlg.Filter = "Tif-File (*.tif)|*.tif*|Pdf-File(*.pdf)|*.pdf|Jpg-File(*.jpg)|*.jpg|Png-File(*.png)|*.png"
			End If


			If (m_bSpecialVersion_PriviLor_BAG) Then

				Select Case m_eSaveToFolderFormat

					Case MultiDok.ExportFormat.TIF
						sdlg.FilterIndex = 1
					Case MultiDok.ExportFormat.PDF
						sdlg.FilterIndex = 2
					Case MultiDok.ExportFormat.PDFPlus
						sdlg.FilterIndex = 3
					Case MultiDok.ExportFormat.JPG
						' Splitting on | puts each pattern at an odd index. In the four-entry
						' filter "*.jpg" is at index 5, and 5\2+1 gives 3; in the five-entry
						' filter it is at index 7, which gives 4.
						sdlg.FilterIndex = Array.IndexOf(sdlg.Filter.Split("|"c), "*.jpg") \ 2 + 1
					Case MultiDok.ExportFormat.PNG
						sdlg.FilterIndex = 5
				End Select

			Else
				If strExt.Length > 0 Then
					Select Case strExt
						Case ".tif", ".tiff"
							sdlg.FilterIndex = 1
						Case ".pdf"
							sdlg.FilterIndex = 2
						Case ".png", ".jpg"
							' The same index arithmetic applies: ".png" in the four-entry filter
							' is at index 7, giving filter 4.
							sdlg.FilterIndex = Array.IndexOf(sdlg.Filter.Split("|"c), "*" & strExt) \ 2 + 1
					End Select

				End If

			End If

			sdlg.OverwritePrompt = True
			sdlg.AddExtension = True

			If (sdlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
				Dim strPath As String = IO.Path.GetDirectoryName(sdlg.FileName)
				Dim exportForm As MultiDok.ExportFormat
				Dim strExportEXT As String = ""
				If (strPath.StartsWith("\\") = False) Then
					m_toolboxHelper.SetSetting("LastSavePath", strPath)
				End If
				m_toolboxHelper.SetSetting("LastFilterIndex", CStr(sdlg.FilterIndex))

				' The chosen filter index is mapped back to a format and extension using the same
				' layout the filter list was built with.
				If CheckSceyeFeature("PDFP", CStr(Me.CamControl1.GetSerialNum())) Then
					Select Case sdlg.FilterIndex
						Case 1
							exportForm = MultiDok.ExportFormat.TIF
							strExportEXT = ".tif"
						Case 2
							exportForm = MultiDok.ExportFormat.PDF
							strExportEXT = ".pdf"
						Case 3
							exportForm = MultiDok.ExportFormat.PDFPlus
							strExportEXT = ".pdf"
						Case 4
							exportForm = MultiDok.ExportFormat.JPG
							strExportEXT = ".jpg"
						Case 5
							exportForm = MultiDok.ExportFormat.PNG
							strExportEXT = ".png"
					End Select
				Else
					Select Case sdlg.FilterIndex
						Case 1
							exportForm = MultiDok.ExportFormat.TIF
							strExportEXT = ".tif"
						Case 2
							exportForm = MultiDok.ExportFormat.PDF
							strExportEXT = ".pdf"
						Case 3
							exportForm = MultiDok.ExportFormat.JPG
							strExportEXT = ".jpg"
						Case 4
							exportForm = MultiDok.ExportFormat.PNG
							strExportEXT = ".png"
					End Select

				End If


				' PDFPlus is downgraded to plain PDF when the PDFP feature is not enabled.
				If CheckSceyeFeature("PDFP", CStr(Me.CamControl1.GetSerialNum())) = False And exportForm = MultiDok.ExportFormat.PDFPlus Then
					exportForm = MultiDok.ExportFormat.PDF
				End If

				Dim strLanguage As String = GetOCRLanguage()
				Dim strFileName As String = sdlg.FileName
				strFileName = IO.Path.GetFileName(strFileName)
				' Only the last extension is removed: "report.v2.pdf" becomes "report.v2".
				If (strFileName.Contains(".")) Then strFileName = strFileName.Substring(0, strFileName.LastIndexOf("."))
				Me.m_MultiDok.SetCompressionOptionForExport()

				' Mode 2 exports just the current document under the typed name. A multiple
				' selection exports through ExportDocumentsAsync without favourite data, and a
				' single selection is exported under the typed name.
				If (iMode = 2) Then
					Dim strListForExport As New List(Of String)
					strListForExport.Add(strCurrentDocumentIdentifier)
					Me.m_MultiDok.ExportSelectedDocumentsAsync(strPath, exportForm, strLanguage, strListForExport, strFileName)
				ElseIf (iMode = 1) Then
					Me.m_MultiDok.ExportDocumentsAsync(strPath, exportForm, strLanguage, CType(Nothing, FavData), False)
				Else
					If (bMultipleselection) Then
						Me.m_MultiDok.ExportDocumentsAsync(strPath, exportForm, strLanguage, CType(Nothing, FavData), False)
						Exit Sub
					Else
						Dim strFilenameOutput As String = strPath & "\" & strFileName & strExportEXT
						Dim blnFileExists As Boolean = File.Exists(strFilenameOutput)
						Me.m_MultiDok.ExportSelectedDocumentsAsync(strPath, exportForm, strLanguage, Me.m_MultiDok.GetDocumentSelectionList(), strFileName)
					End If
				End If

			End If

		End If

	End Sub

	Private Sub UserAction_Print()
		Dim strCaption As String = ""
		If m_MultiDok.GetTotalDocumentPageCount(False) = 0 Then
			Dim strMessage As String = m_clsLanguage.GetText("print_no_documents_text", "No document(s) to print")
			strCaption = m_clsLanguage.GetText("print_no_documents_title", "Attention")
			MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
		Else
			Dim PrintMode As Integer = 0
			'0=normal mode 2=current page mode

			If (Me.m_MultiDok.GetDocumentSelectionList().Count = 0) Then
				Dim iPageCount As Integer = 0
				Dim strCurrentDocumentIdentifier As String = ""
				iPageCount = m_MultiDok.GetPageCountOfCurrentDocument(strCurrentDocumentIdentifier)
				If (iPageCount = 0) Then
					Dim strMessage As String = m_clsLanguage.GetText("print_no_pages_text", "current document has no pages.")
					strCaption = m_clsLanguage.GetText("print_no_pages_title", "Attention")
					MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
					Exit Sub
				Else
					PrintMode = 2
					m_MultiDok.ChangeCheckStateForDocument(strCurrentDocumentIdentifier, True)
				End If
			End If

			' The flag is raised only for the duration of Print and lowered after the export
			' progress list is cleared and the status strip is hidden.
			m_bNoDeletionOnEmailExport = True
			Me.m_MultiDok.Print(PrintMode)
			Me.m_MultiDok.ClearExportProgressList()
			Me.StatusStrip1.Visible = False
			Me.m_bNoDeletionOnEmailExport = False
		End If

	End Sub

#End Region

End Class
