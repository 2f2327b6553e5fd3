' Hands scanned documents to an external transfer process through a shared transfer-data record,
' and handles the form's start-up switches, options dialog and settings merge.
' DoTransferFiles_TWAIN exports the selected documents into the transfer folder, splits every TIFF
' into single pages through two temp folders, and renames them into one pageNNNN.tif series, with
' optional barcode separator pages. It then publishes a ready count and closes the form on a short
' timer. The keep-alive timer and token methods use the same record under the same mutex.
' ProcessCommandLineArgs sets the flags and DPI that the transfer later reads, and
' ShowOptionsDialog creates the dialog whose fields SaveSettingsToArchiveSettings reads back.
Imports log4net
Imports System.Threading
Imports System.Threading.Thread
Imports System.IO.Path
Imports SceyeSphereToolboxNET.SceyeReaderExampleNET
Imports System.Xml
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

#End Region 'Member Variables

#Region "TWAIN-Transfer"

#Region "Member Variables"


#End Region 'Member Variables

    ''' <summary>
    ''' Runs the whole transfer on the UI thread in a fixed order: export, split, rename, publish
    ''' the ready count, optionally remove the documents, then close. Each stage works on the files
    ''' the stage before it left in the transfer folder, so the stages cannot be reordered.
    ''' </summary>
    Private Sub DoTransferFiles_TWAIN()
        Dim iTransferReadyCount As Integer = 0

        ' Events stay locked for the whole transfer. They are released both on the early "no
        ' pages" return and near the end, so any new exit path must also clear this flag.
        m_bLockEvents = True
        ' CreateStartEntry returns a token that must be handed to the matching CreateEndEntry at
        ' the end of the method. The timing entries opened later in the method nest inside this
        ' one.
        Dim timingStringParent As String = Me.m_TimingManager.CreateStartEntry(TimingActionValues.PICKUP_GET_DATA_FROM_SCEYE)

        Dim strTwainTransferFolder As String = ""

        ' The transfer data is shared with another process, so every Load/Save of it in this file
        ' is wrapped in this mutex. Loading first picks up the folder that the other side last
        ' wrote.
        m_TwainTransferDataMutex.WaitOne()
        m_TwainTransferData.Load()
        strTwainTransferFolder = m_TwainTransferData.TransferFolder

        m_TwainTransferDataMutex.ReleaseMutex()
        'Process files 
        m_MultiDok.ClearExportProgressList()

        ' When no pages exist at all, the method warns the user, restores the ribbon and returns
        ' before anything is exported or any folder is touched.
        Dim iTotalDocumentCount As Integer = m_MultiDok.GetTotalDocumentPageCount(False)

        If iTotalDocumentCount = 0 Then
            ' Display display warning to the user in case 
            ' he clicks a war in the List without any page
            ' inside
            Dim strMsg As String = m_clsLanguage.GetText("twain_transfer_no_documents_text", "There are no document(s) to transfer.")
            Dim strTitle As String = m_clsLanguage.GetText("twain_transfer_no_documents_title", "Attention")
            MsgBox(strMsg, MsgBoxStyle.Exclamation, strTitle)

            m_bLockEvents = False
            ResetRibbonButtons()

            Return
        End If

        ' This flag is set before the synchronous export so that progress events are suppressed
        ' while it runs.
        m_bNoProgressEventDuringSyncExport = True

        ' The barcode-insert flag has three sources. A marker file next to the executable forces
        ' it on. Otherwise an enabled barcode button sets it from its toggle state. If the button
        ' is disabled and there is no marker file, the flag keeps whatever value it already had.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
            m_bAutoFeedInsertBarCodePage = True

        ElseIf Button_Twain_Barcode.ButtonDisabled = False Then
            If Button_Twain_Barcode.ToggleState = True Then
                m_bAutoFeedInsertBarCodePage = True
            Else
                m_bAutoFeedInsertBarCodePage = False
            End If
        End If

        ' Pumps the message loop 11 times with a 20 ms sleep each, about 220 ms in all, so the UI
        ' can repaint before the blocking export starts.
        For i = 0 To 10
            System.Threading.Thread.Sleep(20)
            Application.DoEvents()
        Next

        ' The selection count is captured before export and later gates barcode insertion:
        ' separators are only added when more than one document is selected.
        Dim DocumentList As List(Of String) = m_MultiDok.GetDocumentSelectionList()
        ' All four compression options are set to LZW except the last, which is FAXG4, before the
        ' export writes its TIFFs.
        m_MultiDok.SetCompressionOptionForExport("LZW", "LZW", "LZW", "FAXG4")

        Dim timingStringExportDocumentsSync As String = Me.m_TimingManager.CreateStartEntry(TimingActionValues.TWAIN_TRANSFER_EXPORT_DOCS_SYNC)
        m_MultiDok.ExportDocumentsSync_Twain(strTwainTransferFolder)
        Me.m_TimingManager.CreateEndEntry(TimingActionValues.TWAIN_TRANSFER_EXPORT_DOCS_SYNC, timingStringExportDocumentsSync)

        'Prepare the result  
        Dim strUnsplitTiffFolderPath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\TorriMex_SplitTiff"
        ' Two temp folders are used. SplitTiffFile writes the pages of one source file into the
        ' first folder, and each page is then moved into the second folder under an ordered name.
        ' Both folders are cleared of old files before use.
        Dim strSplitTiffFolderPath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\TorriMex_SplitTiff2"
        CreateFolderWithCleanupOnExistingFiles(strUnsplitTiffFolderPath)
        CreateFolderWithCleanupOnExistingFiles(strSplitTiffFolderPath)

        'rename and split files into multiple parts
        Dim iFileCount As Integer = 0
        Dim strCurrentFile As String
        gLog.Info("Twain Transfer target folder before cleanup: " & strTwainTransferFolder)
        ' Collapses doubled backslashes in the configured folder. Each Replace pass halves a run
        ' of backslashes, so three passes reduce runs of up to eight. For a path starting with
        ' "\\" the leading pair also collapses, so one "\" is prepended again. For example,
        ' "\\srv\\share" becomes "\srv\share" and then "\\srv\share".
        If strTwainTransferFolder.Contains("\\") Then
            If Not strTwainTransferFolder.StartsWith("\\") Then
                strTwainTransferFolder = strTwainTransferFolder.Replace("\\", "\")
                strTwainTransferFolder = strTwainTransferFolder.Replace("\\", "\")
                strTwainTransferFolder = strTwainTransferFolder.Replace("\\", "\")
            Else
                strTwainTransferFolder = strTwainTransferFolder.Replace("\\", "\")
                strTwainTransferFolder = strTwainTransferFolder.Replace("\\", "\")
                strTwainTransferFolder = strTwainTransferFolder.Replace("\\", "\")
                strTwainTransferFolder = "\" & strTwainTransferFolder
            End If
        End If

        gLog.Info("Twain Transfer target folder after cleanup 1: " & strTwainTransferFolder)

        ' A trailing backslash is ensured here, so later concatenations such as folder & "\" &
        ' name produce a doubled separator, which Windows path handling accepts.
        If Not strTwainTransferFolder.EndsWith("\") Then
            strTwainTransferFolder = strTwainTransferFolder & "\"
        End If

        gLog.Info("Twain Transfer target folder after cleanup 2: " & strTwainTransferFolder)

        ' iFileCount numbers the source TIFFs in enumeration order. Each file's pages become
        ' "FFFF_PPPP.tif" in the second temp folder; for example, the third page of the second
        ' file is 0001_0002.tif.
        For Each strCurrentFile In Directory.GetFiles(strTwainTransferFolder, "*.tif")
            ' A negative return is treated as a failed split. Any result of zero or more means the
            ' pages now sit in the first temp folder.
            Dim iFilePageCount = m_toolboxHelper.SplitTiffFile(strCurrentFile, strUnsplitTiffFolderPath)

            If iFilePageCount >= 0 Then
                Dim iSplitPageCount As Integer = 0
                For Each strCurrentTiff In Directory.GetFiles(strUnsplitTiffFolderPath)
                    Try
                        ' Move failures are swallowed, so a page that cannot be moved is simply
                        ' missing from the numbered series. The page counter still advances, which
                        ' leaves a gap that the renaming loop below treats as the end of that
                        ' document.
                        File.Move(strCurrentTiff, strSplitTiffFolderPath & "\" & String.Format("{0:0000}_{1:0000}.tif", iFileCount, iSplitPageCount))
                    Catch ex As Exception
                    End Try
                    iSplitPageCount = iSplitPageCount + 1
                Next
            Else
                ' The split failed: keep the source file unsplit as "NNNN.tif" so that it is
                ' still transferred.
                Try
                    File.Move(strCurrentFile, strSplitTiffFolderPath & "\" & String.Format("{0:0000}.tif", iFileCount))
                Catch ex As Exception
                End Try
            End If

            ' The file counter advances even when the fallback move fails, so later files keep
            ' their own number, and a missing number ends the renaming loop early.
            iFileCount = iFileCount + 1
        Next

        'Remove the old files in the TWAIN transfer folder
        For Each strTiff In Directory.GetFiles(strTwainTransferFolder)
            Try
                ' Every file in the transfer folder is deleted here, not only TIFFs, before the
                ' split pages are moved in. After this step the folder holds only the numbered
                ' pages.
                File.Delete(strTiff)
            Catch ex As Exception
            End Try
        Next

        'Move the splitted files to TWAIN transfer folder
        For Each strTiff In Directory.GetFiles(strSplitTiffFolderPath)
            Try
                ' Brings the numbered pages into the transfer folder. The two cleanup loops that
                ' follow empty both temp folders of anything that could not be moved or deleted
                ' earlier.
                File.Move(strTiff, strTwainTransferFolder & "\" & GetFileName(strTiff))
            Catch ex As Exception
            End Try
        Next

        'Remove the old files in the splitTiff directory
        For Each strTiff In Directory.GetFiles(strSplitTiffFolderPath)
            Try
                File.Delete(strTiff)
            Catch ex As Exception
            End Try
        Next

        For Each strTiff In Directory.GetFiles(strUnsplitTiffFolderPath)
            Try
                File.Delete(strTiff)
            Catch ex As Exception
            End Try
        Next

        'Now rename the files 
        Dim iPagecount As Integer = 0
        ' bFileFound tells the outer loop whether document i contributed at least one page.
        ' bLastFileWasBarcode prevents two separator pages in a row.
        Dim bFileFound As Boolean = False
        Dim bLastFileWasBarcode As Boolean = False

        Dim strTimeString As String = Me.m_TimingManager.CreateStartEntry(TimingActionValues.TWAIN_TRANSFER_PREPARE_FILES)

        ' Renames the numbered files into one continuous pageNNNN.tif series. The outer index is
        ' the document and the inner index is the page. For each page the split name
        ' "iiii_jjjj.tif" is tried first, then the unsplit name "iiii.tif". Both loops are capped
        ' at 10000.
        For i = 0 To 9999
            bFileFound = False
            For j = 0 To 9999

                Dim strNewFileName As String = String.Format("{0:0000}_{1:0000}", i, j) & ".tif"
                Dim strNewFileName2 As String = String.Format("{0:0000}", i) & ".tif"

                Dim strDocFileNameToLookFor As String = ""

                If System.IO.File.Exists(strTwainTransferFolder & "\" & strNewFileName) Then
                    strDocFileNameToLookFor = strNewFileName
                Else
                    strDocFileNameToLookFor = strNewFileName2
                End If

                ' An unsplit file "iiii.tif" matches at j=0 and is renamed. At j=1 neither name
                ' exists any more, so the document ends after a single page.
                If System.IO.File.Exists(strTwainTransferFolder & "\" & strDocFileNameToLookFor) Then
                    System.IO.File.Move(strTwainTransferFolder & "\" & strDocFileNameToLookFor, strTwainTransferFolder & "\page" & String.Format("{0:0000}", iPagecount) & ".tif")
                    bFileFound = True
                    iPagecount += 1
                    bLastFileWasBarcode = False
                Else
                    ' The first missing page ends the current document. If barcode insertion is
                    ' active and more than one document was selected, a separator page is added
                    ' after the document.
                    If m_bAutoFeedInsertBarCodePage = True And DocumentList.Count > 1 Then
                        'Insert new Barcode page 
                        Dim strBarCodePageFilePath As String = ""
                        ' The DPI set from the command line picks the separator image (100 and 150
                        ' share one file). For any other DPI no path is chosen, the existence
                        ' check fails, and no separator is added.
                        Select Case m_iAutoFeedDPI
                            Case 100, 150
                                strBarCodePageFilePath = My.Application.Info.DirectoryPath & "\bc100.tif"
                            Case 200
                                strBarCodePageFilePath = My.Application.Info.DirectoryPath & "\bc200.tif"
                            Case 300
                                strBarCodePageFilePath = My.Application.Info.DirectoryPath & "\bc300.tif"
                            Case 400
                                strBarCodePageFilePath = My.Application.Info.DirectoryPath & "\bc400.tif"

                        End Select

                        ' When the document just checked produced no page, it was preceded by a
                        ' separator. In that case the loop exits without adding a second one,
                        ' which is how the final document ends. Example: documents of 2 and 1
                        ' pages give pages 0 and 1, separator 2, page 3 and separator 4, so
                        ' iPagecount ends at 5.
                        If bLastFileWasBarcode = True Then Exit For

                        If IO.File.Exists(strBarCodePageFilePath) Then
                            IO.File.Copy(strBarCodePageFilePath, strTwainTransferFolder & "\" & String.Format("page{0:0000}.tif", iPagecount), True)
                            iPagecount += 1
                            bLastFileWasBarcode = True
                        End If
                    End If

                    Exit For
                End If
            Next

            ' A document index with no page at all ends the renaming. Later numbers are not
            ' examined, so any gap in the document numbering stops the series there.
            If bFileFound = False Then Exit For
        Next
        Me.m_TimingManager.CreateEndEntry(TimingActionValues.TWAIN_TRANSFER_PREPARE_FILES, strTimeString)


        'Inform AUTISTA about the transfer files 

        iTransferReadyCount = iPagecount + 1


        ' The ready count written to the shared record is the number of pageNNNN files plus one.
        ' In the example above, 5 pages give 6. Load runs before Save so that fields written by
        ' the other process are kept.
        m_TwainTransferDataMutex.WaitOne()
        m_TwainTransferData.Load()
        m_TwainTransferData.TransferReady = iTransferReadyCount
        m_TwainTransferData.Save()
        m_TwainTransferDataMutex.ReleaseMutex()

        'Remove the TWAIN docs as they are processed now by AUTISTA

        Dim bRemoveDocs As Boolean = True
        ' Documents are removed unless the registry value KeepTwainDocuments is exactly "1". When
        ' the registry object is missing, they are removed.
        If Not (m_clsRegistry Is Nothing) Then
            If (m_clsRegistry.GetStrValue("", "KeepTwainDocuments", "0", False) = "1") Then
                bRemoveDocs = False
            End If
        End If

        If bRemoveDocs = True Then

            ' delete the exported docs from the list if MoveToTrashbox=1
            If Me.m_MultiDok.GetDocumentSelectionList().Count = 0 Then
                ' Select all doc, because the user hasn't selected anything.
                Me.m_MultiDok.SelectAllDocuments()
            End If
            ' With nothing selected, every document is selected so the whole list is deleted.
            ' MoveToTrashboxOnTwain chooses the deletion call: 0 passes True as the third
            ' argument, 1 passes False, and 2 leaves the documents in place.
            Dim strDeleteReason As String = Me.m_clsLanguage.GetText("docs_delete_reason_twain", "Twain-Transfer")
            If m_Options.MoveToTrashboxOnTwain = 0 Then
                Me.m_MultiDok.DeleteDocuments(False, "", True, strDeleteReason, "")
            ElseIf m_Options.MoveToTrashboxOnTwain = 1 Then
                Me.m_MultiDok.DeleteDocuments(False, "", False, strDeleteReason, "")
            ElseIf m_Options.MoveToTrashboxOnTwain = 2 Then
            End If
        End If

        m_bLockEvents = False

        ' If the user uses the auto-feed application,
        ' close the application after the transfer has been done.
        m_bAutoFeedCloseAppWithTransfer = True


        ' The form is not closed directly from this method. A 100 ms timer is started, and its
        ' Tick handler closes the form after the current call stack has returned.
        m_tmrCloseAppTimer = New System.Windows.Forms.Timer()
        m_tmrCloseAppTimer.Interval = 100
        m_tmrCloseAppTimer.Enabled = True


        Me.m_TimingManager.CreateEndEntry(TimingActionValues.PICKUP_GET_DATA_FROM_SCEYE, timingStringParent)

    End Sub

    ''' <summary>
    ''' Polls the shared record for an abort request. A value of 1 closes the form; otherwise the
    ''' heartbeat is refreshed.
    ''' </summary>
    Private Sub m_tmrTWAINKeepAlive_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrTWAINKeepAlive.Tick
        Dim iAbortGUI As Integer = 0
        ' The timer is disabled while the mutex is awaited and the record is read, so a slow wait
        ' cannot produce overlapping ticks. It is re-enabled only on the non-closing path.
        m_tmrTWAINKeepAlive.Enabled = False
        m_TwainTransferDataMutex.WaitOne()
        m_TwainTransferData.Load()
        iAbortGUI = m_TwainTransferData.AbortGUI
        m_TwainTransferDataMutex.ReleaseMutex()

        If iAbortGUI = 1 Then
            Me.Close()
        Else
            UpdateTwainKeepAliveToken()
            m_tmrTWAINKeepAlive.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Sets the shared KeepAlive field to 0. It only does so in the /TRANSFER auto-feed GUI mode;
    ''' in any other mode the shared record is not touched.
    ''' </summary>
    Private Sub ClearTwainKeepAliveToken()
        If Not m_bAutoFeedGUI Then
            Return
        End If

        m_TwainTransferDataMutex.WaitOne()
        m_TwainTransferData.Load()
        m_TwainTransferData.KeepAlive = 0
        m_TwainTransferData.Save()
        m_TwainTransferDataMutex.ReleaseMutex()

    End Sub


    ''' <summary>
    ''' Writes the current UTC time as the KeepAlive heartbeat, in the same auto-feed GUI mode only.
    ''' </summary>
    Private Sub UpdateTwainKeepAliveToken()
        If Not m_bAutoFeedGUI Then
            Return
        End If

        m_TwainTransferDataMutex.WaitOne()
        m_TwainTransferData.Load()
        Dim iDateTimeInWinFileTime As Int64
        ' Subtracts the tick count of 1970-01-01 UTC and divides by 10^7 ticks per second, giving
        ' Unix seconds. For example, 10 seconds after the epoch gives 10. The "/" operator
        ' produces a Double, which CType rounds to the nearest whole number.
        iDateTimeInWinFileTime = CType((DateTime.Now.ToUniversalTime.Ticks - 621355968000000000L) / 10000000, Int64)
        m_TwainTransferData.KeepAlive = CInt(iDateTimeInWinFileTime)
        m_TwainTransferData.Save()
        m_TwainTransferDataMutex.ReleaseMutex()
    End Sub

#End Region 'TWAIN-Transfer


#Region "CommandLineargsEvaluation"

    ''' <summary>
    ''' Handles each argument independently, in order, so a later switch overrides an earlier one.
    ''' For example, "/BW /COLOR" leaves color mode 1. Unrecognized switches are ignored.
    ''' </summary>
    Private Sub ProcessCommandLineArgs()

        If Not My.Application.CommandLineArgs Is Nothing Then
            If My.Application.CommandLineArgs.Count > 0 Then
                For Each strParam In My.Application.CommandLineArgs
                    If Not strParam Is Nothing Then
                        If strParam.Trim.Length > 0 Then
                            ' Matching is case-insensitive through ToUpper, but the config loader
                            ' receives the original, unmodified argument.
                            Dim strParameter As String = strParam.ToUpper
                            gLog.Info("Parameters: " & strParameter)
                            ' Any argument containing ".XML" is treated as a config file path. The
                            ' file is used only when Load returns 0, and a later XML argument
                            ' replaces m_configFile.
                            If strParameter.Contains(".XML") Then
                                m_configFile = New ConfigFile
                                If m_configFile.Load(strParam) = 0 Then
                                    m_bUseConfigFile = True
                                End If
                            Else
                                ' Color modes are 1 for color, 2 for grey and 3 for black/white.
                                ' Each switch sets both the current and the _Original value,
                                ' together with a flag recording that the value was given
                                ' explicitly.
                                Select Case strParameter
                                    Case "/TRANSFER"
                                        m_bAutoFeedGUI = True
                                        UpdateLogo()
                                    Case "/BW"
                                        m_iAutoFeedColorMode = 3
                                        m_iAutoFeedColorMode_Original = 3
                                        m_bAutoFeedColorModeSet = True
                                    Case "/GREY"
                                        m_iAutoFeedColorMode = 2
                                        m_iAutoFeedColorMode_Original = 2
                                        m_bAutoFeedColorModeSet = True
                                    Case "/COLOR"
                                        m_iAutoFeedColorMode = 1
                                        m_iAutoFeedColorMode_Original = 1
                                        m_bAutoFeedColorModeSet = True
                                    Case "/100DPI"
                                        m_iAutoFeedDPI = 100
                                        m_iAutoFeedDPI_Original = 100
                                        m_bAutoFeedResolutionSet = True
                                    Case "/150DPI"
                                        gLog.Info("param found: /150DPI")
                                        m_iAutoFeedDPI = 150
                                        m_iAutoFeedDPI_Original = 150
                                        m_bAutoFeedResolutionSet = True
                                    Case "/200DPI"
                                        m_iAutoFeedDPI = 200
                                        m_iAutoFeedDPI_Original = 200
                                        m_bAutoFeedResolutionSet = True
                                    Case "/300DPI"
                                        m_iAutoFeedDPI = 300
                                        m_iAutoFeedDPI_Original = 300
                                        m_bAutoFeedResolutionSet = True
                                    Case "/400DPI"
                                        m_iAutoFeedDPI = 400
                                        m_iAutoFeedDPI_Original = 400
                                        m_bAutoFeedResolutionSet = True
                                    Case "/LASERON"
                                        m_bAutoFeedLaserOn = True
                                        m_bAutoFeedLaserSet = True
                                    Case "/LASEROFF"
                                        m_bAutoFeedLaserOn = False
                                        m_bAutoFeedLaserSet = True
                                    Case "/SAVETIFFANDPRINT"
                                        m_eSaveToFolderFormat = MultiDok.ExportFormat.TIF
                                        m_bSpecialVersion_PriviLor_BAG = True
                                    Case "/SAVEPDFANDPRINT"
                                        m_eSaveToFolderFormat = MultiDok.ExportFormat.PDF
                                        m_bSpecialVersion_PriviLor_BAG = True
                                    Case "/SAVEPDFPLUSANDPRINT"
                                        m_eSaveToFolderFormat = MultiDok.ExportFormat.PDFPlus
                                        m_bSpecialVersion_PriviLor_BAG = True
                                    Case "/SAVEJPGANDPRINT"
                                        m_eSaveToFolderFormat = MultiDok.ExportFormat.JPG
                                        m_bSpecialVersion_PriviLor_BAG = True
                                End Select
                            End If
                        End If
                    End If
                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' The timer is disabled before Close so the close runs once even if another tick arrives.
    ''' </summary>
    Private Sub m_tmrCloseAppTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrCloseAppTimer.Tick
        m_tmrCloseAppTimer.Enabled = False
        Me.Close()
    End Sub

#End Region 'CommandLineargsEvaluation

#Region "FUNCTION for ShowOptionsDialog"
    ''' <summary>
    ''' Any earlier dialog instance is hidden, closed and disposed before a new one is built, so
    ''' only one options window exists. The new instance stays in m_frmOptionsDialog, where
    ''' SaveSettingsToArchiveSettings reads its fields.
    ''' </summary>
    Private Sub ShowOptionsDialog()
        If m_frmOptionsDialog IsNot Nothing Then
            m_frmOptionsDialog.Hide()
            m_frmOptionsDialog.Close()
            m_frmOptionsDialog.Dispose()
        End If

        m_frmOptionsDialog = New frmOptions()

        ' The host watchfolder option is offered only when the marker file exists and the app runs
        ' in /TRANSFER mode.
        Dim allowHostWatchfolder As Boolean = False

        If IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
            If m_bAutoFeedGUI Then
                allowHostWatchfolder = True
            End If
        End If

        m_frmOptionsDialog.InitDialog(m_Options, m_clsLanguage, m_toolboxHelper, allowHostWatchfolder)

        m_frmOptionsDialog.UpdateTranslation(m_clsLanguage)

        Dim SD As New clsSceyeDataObject
        GetSceyeDataObject(SD, CamControl1.GetConnectionStatus())
        m_frmOptionsDialog.NotifySceye(SD)

        ' The barcode checkbox is checked only when the toolbox setting "BarcodesEnabled" is
        ' exactly "1". A missing setting defaults to "0".
        If m_toolboxHelper.GetSetting("BarcodesEnabled", "0") = "1" Then
            m_frmOptionsDialog.CBox_Enable_Barcodes.Checked = True
        Else
            m_frmOptionsDialog.CBox_Enable_Barcodes.Checked = False
        End If

        ' The dialog is shown modeless with this form as owner, so this method returns right away
        ' and the settings are applied elsewhere.
        m_frmOptionsDialog.Show(Me)

    End Sub
#End Region 'FUNCTION for ShowOptionsDialog()


#Region "SUBPROCEDURE SaveSettingsToArchiveSettings"
    ''' <summary>
    ''' Merges aNewSettings into aOldSettings field by field. A negative number or an empty string
    ''' means "unchanged", and some fields also push the new value to the camera. The objects
    ''' themselves are updated, so ByRef plays no part. The method reads m_frmOptionsDialog
    ''' directly, so it needs that dialog to exist.
    ''' </summary>
    Private Sub SaveSettingsToArchiveSettings(ByRef aOldSettings As clsOptions, ByRef aNewSettings As clsOptions)
        'Save settings to the archive settings File 


        If aNewSettings.AlwaysA4 >= 0 Then
            aOldSettings.AlwaysA4 = aNewSettings.AlwaysA4
        End If

        ' Camera feature 31 receives AmbientOption only when it lies in 0 to 3; any larger value
        ' sends 0, while the larger value is still stored.
        If aNewSettings.AmbientOption >= 0 Then
            aOldSettings.AmbientOption = aNewSettings.AmbientOption

            If aNewSettings.AmbientOption >= 0 And aNewSettings.AmbientOption <= 3 Then
                CamControl1.SetSpecialFeatures(31, aNewSettings.AmbientOption)
            Else
                CamControl1.SetSpecialFeatures(31, 0)
            End If

        End If


        ' Any positive value enables auto white balance and 0 selects fixed. The stored value is
        ' kept as given.
        If aNewSettings.AutoWhiteBalance >= 0 Then
            aOldSettings.AutoWhiteBalance = aNewSettings.AutoWhiteBalance
            If aOldSettings.AutoWhiteBalance > 0 Then
                CamControl1.SetSpecialFeatures(200, 1) 'auto white balance
            Else
                CamControl1.SetSpecialFeatures(200, 0) 'fixed white balance
            End If
        End If

        If aNewSettings.ScanSound >= 0 Then
            aOldSettings.ScanSound = aNewSettings.ScanSound
        End If

        If aNewSettings.OCRLanguage.Length > 0 Then
            aOldSettings.OCRLanguage = aNewSettings.OCRLanguage
        End If

        ' The translation is refreshed only when the language actually changes, so saving the same
        ' language again does not redraw the UI.
        If aNewSettings.ApplicationLanguage.Length > 0 Then

            If aOldSettings.ApplicationLanguage <> aNewSettings.ApplicationLanguage Then
                aOldSettings.ApplicationLanguage = aNewSettings.ApplicationLanguage
                RefreshTranslation(aNewSettings.ApplicationLanguage)
            End If
        End If

        ' A delay of 0 only sets feature 504 to 1. A delay of 1 or more also sets the detection
        ' sensitivity, taken from m_Options.AutoSnapshotDelay plus one (for example, 2 gives 3),
        ' and sets feature 504 to 0.
        If aNewSettings.AutoSnapshotDelay >= 0 Then
            aOldSettings.AutoSnapshotDelay = aNewSettings.AutoSnapshotDelay

            If aOldSettings.AutoSnapshotDelay >= 1 Then
                CamControl1.SetAutoDetectionSensibility(m_Options.AutoSnapshotDelay + 1)
                CamControl1.SetSpecialFeatures(504, 0)
            ElseIf aOldSettings.AutoSnapshotDelay = 0 Then
                CamControl1.SetSpecialFeatures(504, 1)
            End If
        End If


        If aNewSettings.TimeScanInterval >= 0 Then
            aOldSettings.TimeScanInterval = aNewSettings.TimeScanInterval
        End If

        If aNewSettings.PowerFrequency >= 0 Then
            aOldSettings.PowerFrequency = aNewSettings.PowerFrequency

            ' Only 50 and 60 reach the camera. Any other non-negative value is stored but the
            ' camera setting is left as it was.
            If aOldSettings.PowerFrequency = 50 Then
                CamControl1.SetSpecialFeatures(14, 0) 'PowerFrequency = 50 Hz 
            ElseIf aOldSettings.PowerFrequency = 60 Then
                CamControl1.SetSpecialFeatures(14, 1) 'PowerFrequency = 60 Hz
            End If
        End If

        If aNewSettings.MoveToTrashboxOnExport >= 0 Then
            aOldSettings.MoveToTrashboxOnExport = aNewSettings.MoveToTrashboxOnExport
        End If

        If aNewSettings.MoveToTrashboxOnMail >= 0 Then
            aOldSettings.MoveToTrashboxOnMail = aNewSettings.MoveToTrashboxOnMail
        End If

        If aNewSettings.MoveToTrashboxOnTwain >= 0 Then
            aOldSettings.MoveToTrashboxOnTwain = aNewSettings.MoveToTrashboxOnTwain
        End If


        If aNewSettings.ColorCompression.Length > 0 Then
            aOldSettings.ColorCompression = aNewSettings.ColorCompression
        End If

        If aNewSettings.GreyscaleCompression.Length > 0 Then
            aOldSettings.GreyscaleCompression = aNewSettings.GreyscaleCompression
        End If

        If aNewSettings.BlackWhiteCompression.Length > 0 Then
            aOldSettings.BlackWhiteCompression = aNewSettings.BlackWhiteCompression
        End If


        If aNewSettings.AutoExportDelay >= 0 Then
            aOldSettings.AutoExportDelay = aNewSettings.AutoExportDelay
        End If

        If aNewSettings.MailAttachmentFileFormat >= 0 Then
            aOldSettings.MailAttachmentFileFormat = aNewSettings.MailAttachmentFileFormat
        End If

        If aNewSettings.BrightnessBoost >= 0 Then
            aOldSettings.BrightnessBoost = aNewSettings.BrightnessBoost
            CamControl1.SetSpecialFeatures(505, aNewSettings.BrightnessBoost)
        End If

        If aNewSettings.SinglePageDocuments >= 0 Then
            aOldSettings.SinglePageDocuments = aNewSettings.SinglePageDocuments
        End If

        If aNewSettings.ExpertMode >= 0 Then
            aOldSettings.ExpertMode = aNewSettings.ExpertMode
        End If

        If aNewSettings.OptimizedWhite >= 0 Then
            aOldSettings.OptimizedWhite = aNewSettings.OptimizedWhite
        End If

        If aNewSettings.TwainMultiDocumentSupport >= 0 Then
            aOldSettings.TwainMultiDocumentSupport = aNewSettings.TwainMultiDocumentSupport
        End If

        If aNewSettings.AutistaTwainTransferLimitEnabled >= 0 Then
            aOldSettings.AutistaTwainTransferLimitEnabled = aNewSettings.AutistaTwainTransferLimitEnabled
        End If

        If aNewSettings.AutistaTwainTransferLimitWarnMessageEnabled >= 0 Then
            aOldSettings.AutistaTwainTransferLimitWarnMessageEnabled = aNewSettings.AutistaTwainTransferLimitWarnMessageEnabled
        End If
        If aNewSettings.AutistaTwainTransferLimitValue >= 0 Then
            aOldSettings.AutistaTwainTransferLimitValue = aNewSettings.AutistaTwainTransferLimitValue
        End If
        If aNewSettings.AutistaTwainSessionTimeEnabled >= 0 Then
            aOldSettings.AutistaTwainSessionTimeEnabled = aNewSettings.AutistaTwainSessionTimeEnabled
        End If
        If aNewSettings.AutistaTwainSessionTimeLimitSeconds >= 0 Then
            aOldSettings.AutistaTwainSessionTimeLimitSeconds = aNewSettings.AutistaTwainSessionTimeLimitSeconds
        End If

        If aNewSettings.TwainParameterPriority >= 0 Then
            aOldSettings.TwainParameterPriority = aNewSettings.TwainParameterPriority
        End If

        ' The settings file is written after the merge, and MultiDok and the toolbox are updated
        ' after that, so those later steps are not part of the saved options file.
        SaveOptionsToArchiveSettingsFile()

        If m_MultiDok IsNot Nothing Then
            ' Only the values 0 and 1 are copied to MultiDok's transfer flag. Any other stored
            ' value leaves MultiDok unchanged.
            If aOldSettings.TwainMultiDocumentSupport = 0 Then
                m_MultiDok.m_Twain_MultiDocumentTransfer = 0
            ElseIf aOldSettings.TwainMultiDocumentSupport = 1 Then
                m_MultiDok.m_Twain_MultiDocumentTransfer = 1
            End If

        End If

        ' The transfer-note fields are copied straight from the dialog's text boxes into toolbox
        ' global settings. The enabled flag is stored as "1" or "0".
        If m_toolboxHelper IsNot Nothing Then
            If m_frmOptionsDialog.CBox_TransferV_Einbetten.Checked Then
                m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Enabled", "1")
            Else
                m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Enabled", "0")
            End If
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Name", m_frmOptionsDialog.TBox_TransferV_AG_Name.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Strasse", m_frmOptionsDialog.TBox_TransferV_AG_Strasse.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Ort", m_frmOptionsDialog.TBox_TransferV_AG_Ort.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|PLZ", m_frmOptionsDialog.TBox_TransferV_AG_PLZ.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|OrgEinheit", m_frmOptionsDialog.TBox_TransferV_AG_OrgEinheit.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|Name", m_frmOptionsDialog.TBox_TransferV_AN_Name.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|Strasse", m_frmOptionsDialog.TBox_TransferV_AN_Strasse.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|Ort", m_frmOptionsDialog.TBox_TransferV_AN_Ort.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|PLZ", m_frmOptionsDialog.TBox_TransferV_AN_PLZ.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|OrgEinheit", m_frmOptionsDialog.TBox_TransferV_AN_OrgEinheit.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Username", m_frmOptionsDialog.TBox_TransferV_UserName.Text)
            m_toolboxHelper.SetGlobalSetting("Workspace|Transfervermerk|Systemname", m_frmOptionsDialog.TBox_TransferV_SystemName.Text)
        End If
    End Sub
#End Region 'SUBPROCEDURE SaveSettingsToArchiveSettings

    ''' <summary>
    ''' Chooses the language object's program-data mode from the camera serial number. Serials
    ''' beginning with one of three SC_5xX prefixes get BYPASS and all others get BASIC. Any
    ''' exception is swallowed, so a camera error leaves the mode unchanged.
    ''' </summary>
    Private Sub SetProgData_DBService()

        Try
            Dim strSerialNumber As String = ""
            Dim vSerialNumber As Object = Nothing

            ' The serial is read into an Object and converted only when it is non-null. An empty
            ' or blank serial skips the update entirely.
            CamControl1.GetSerialNumberString(vSerialNumber)

            If Not vSerialNumber Is Nothing Then
                strSerialNumber = CStr(vSerialNumber)
            End If

            If Not strSerialNumber Is Nothing Then
                If strSerialNumber.Trim.Length > 0 Then
                    If m_clsLanguage IsNot Nothing Then

                        ' The prefix test uses the string serial, but the value passed to
                        ' SetProgData comes from a separate GetSerialNum call.
                        If strSerialNumber.StartsWith("SC_51X") Or
                            strSerialNumber.StartsWith("SC_52X") Or
                            strSerialNumber.StartsWith("SC_53X") Then
                            'set bypass
                            m_clsLanguage.SetProgData(CamControl1.GetSerialNum(), CfgTranslateText.BYPASS)
                        Else
                            m_clsLanguage.SetProgData(CamControl1.GetSerialNum(), CfgTranslateText.BASIC)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

#Region "Member Variables"

    'Lib Registry Manager


#End Region 'Member Variables
End Class
