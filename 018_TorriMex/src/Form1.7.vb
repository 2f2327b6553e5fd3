' Mails the current documents and holds helpers for file names, language texts and the archive
' folder. The mail path exports documents into a new temp folder. It picks the PDF or TIF files
' there according to the attachment format setting, optionally zips them, and hands them to the
' single-file or multi-file send routine. It then deletes the temp folder, may ask whether to
' delete the sent documents, and restores the camera and the export flag. Language loading also
' copies selected translations into the registry for the scanner library.
Imports System.IO
Imports System.Drawing
Imports System.Linq
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.IO.Ports
Imports System.Management

Imports TorriMex.Telratro
Imports TorriMex.VSLib
Imports SceyeSphereToolboxNET
Imports SCColoredProgressBar40
Imports Cyotek.Windows.Forms
Imports log4net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Members "
#End Region

#Region "User Action"

    ''' <summary>
    ''' The two guards run before the cursor or temp folder is touched, so their early exits need no
    ''' cleanup. After that, each exit path restores the cursor, the camera and
    ''' m_bNoDeletionOnEmailExport and removes the temp folder.
    ''' </summary>
    Private Sub UserAction_SendMail()

        Dim strError As String = ""

        If m_MultiDok.GetTotalDocumentPageCount(False) = 0 Then ' there are no documents to send

            Dim strText As String = m_clsLanguage.GetText("mail_no_documents_text", "There are no documents to send")
            strError = m_clsLanguage.GetText("mail_no_documents_title", "Attention")
            MsgBox(strText, MsgBoxStyle.Exclamation, strError)
            Exit Sub
        End If

        If m_MultiDok.GetDocumentSelectionList.Count = 0 Then ' selected document has no pages

            Dim strText As String = m_clsLanguage.GetText("mail_no_pages_text", "current document has no pages.")
            strError = m_clsLanguage.GetText("mail_no_pages_title", "Attention")
            MsgBox(strText, MsgBoxStyle.Exclamation, strError)
            Exit Sub
        End If

        Dim strErrorProcessingAttachment As String = m_clsLanguage.GetText("mail_error_creating_zipfile_text", "error during zip file creation")
        Dim strErrorSending As String = m_clsLanguage.GetText("mail_error_send_text", "error during sending the mail")
        Dim strErrorTitle As String = m_clsLanguage.GetText("mail_error_title", "Error")

        Me.Cursor = Cursors.WaitCursor

        ' A new GUID per call gives an empty, unique folder, so the GetFiles calls below only see
        ' files from this export.
        Dim strSubDirectory As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & Guid.NewGuid.ToString

        If Not Directory.Exists(strSubDirectory) Then
            Directory.CreateDirectory(strSubDirectory)
        End If

        ' Stays True across export and sending; both error exits and the normal end reset it to
        ' False.
        m_bNoDeletionOnEmailExport = True

        Dim listExportedDocuments As New List(Of String)

        m_MultiDok.SetCompressionOptionForExport()
        ' The export fills listExportedDocuments with the paths later offered for deletion. A
        ' negative result skips attaching and sending, but cleanup and the deletion prompt still
        ' run with whatever the list holds.
        Dim iResult As Integer = m_MultiDok.ExportDocumentsSync_Mail(0, strSubDirectory, listExportedDocuments)
        If iResult >= 0 Then

            ' Setting values: "0" gives separate PDFs, "1" separate TIFs, "2" zipped PDFs and "3"
            ' zipped TIFs. Any other value is treated like "1".
            Dim strAttachmentFormat As String = m_toolboxHelper.GetSetting("MailAttachmentFileFormat", "0")
            ' Six pauses of 100 ms, about 600 ms in all, with the message queue pumped so the
            ' window keeps repainting before the folder is listed.
            For i As Integer = 0 To 5
                Thread.Sleep(100)
                Application.DoEvents()
            Next

            Dim listExportPictures() As String = Nothing
            If strAttachmentFormat = "0" Or strAttachmentFormat = "2" Then

                listExportPictures = Directory.GetFiles(strSubDirectory, "*.pdf")

            Else

                ' The pattern "*.tif*" matches both .tif and .tiff files.
                listExportPictures = Directory.GetFiles(strSubDirectory, "*.tif*") ' get all TIF files
            End If

            ' Create list of Attachments
            Dim listExportPicturesSaveList As New List(Of String)

            For Each itemPicture As String In listExportPictures
                listExportPicturesSaveList.Add(itemPicture)
            Next

            ' The camera stays off while attaching and sending; every later path switches it back
            ' on.
            SwitchCameraActive(False)

            ' The zip sits inside the temp folder, so it is removed together with it. Because
            ' GetFiles already ran, the zip itself is never in the attachment list.
            Dim strPathZipFile As String = strSubDirectory & "\" & m_strDateiName.Replace("#", "") & "_docs.zip"

            If strAttachmentFormat = "2" Or strAttachmentFormat = "3" Then
                ' Zip file creation
                Try

                    ' On failure the mail is not sent and no deletion question is asked; the state
                    ' is restored and the method returns.
                    ZipFiles(strPathZipFile, listExportPicturesSaveList)

                Catch ex As Exception

                    Me.Cursor = Cursors.Default
                    MsgBox(strErrorProcessingAttachment & " " & ex.ToString, MsgBoxStyle.Critical, strErrorTitle)
                    SwitchCameraActive(True)
                    m_bNoDeletionOnEmailExport = False
                    Try
                        Directory.Delete(strSubDirectory, True)
                    Catch
                    End Try
                    Exit Sub

                End Try

                For i As Integer = 0 To 5
                    Thread.Sleep(100)
                    Application.DoEvents()
                Next

            End If

            Try

                ' This is the same format test as for zipping, so a zip is always sent alone and
                ' unzipped files are sent as a list.
                If strAttachmentFormat = "2" Or strAttachmentFormat = "3" Then
                    SendMailSingleFile(strPathZipFile)
                Else
                    SendMailMultipleFiles(listExportPicturesSaveList)
                End If

            Catch ex As Exception

                Me.Cursor = Cursors.Default
                MsgBox(strErrorSending & " " & ex.ToString, MsgBoxStyle.Critical, strErrorTitle)
                SwitchCameraActive(True)
                m_bNoDeletionOnEmailExport = False
                Try
                    Directory.Delete(strSubDirectory, True)
                Catch
                End Try
                Exit Sub

            End Try

        End If

        Me.Cursor = Cursors.Default

        ' Delete sub directory
        Try
            ' Errors are ignored so that a locked file cannot stop the deletion prompt and the
            ' state restore below.
            Directory.Delete(strSubDirectory, True)
        Catch ex As Exception
        End Try

        ' Delete the documents which where sent

        Dim bDeletionConfirmed As Boolean = False
        Dim strQuestion As String = ""

        ' Values 0 and 1 (and any negative) lead to the question. Values 2 and above skip it, so
        ' nothing is deleted after mailing.
        If m_Options.MoveToTrashboxOnMail < 2 Then

            ' Ask user if he really wants to delete the documents
            If listExportedDocuments.Count = 1 Then
                strQuestion = m_clsLanguage.GetText("docs_view_delete_one_doc_question", "Are you sure to delete the selected document ?")
            Else
                ' For example, 3 exported documents turn "%d" into "3".
                strQuestion = m_clsLanguage.GetText("docs_view_delete_docs_question", "Are you sure to delete %d selected documents ?").Replace("%d", CStr(listExportedDocuments.Count))
            End If

            If listExportedDocuments.Count > 0 Then
                ' No is the default button, so an accidental Enter keeps the documents.
                If MsgBox(strQuestion, vbYesNo + vbQuestion + vbDefaultButton2, m_clsLanguage.GetText("docs_view_delete_documents_title", "Delete document(s)")) = vbYes Then ' After yes-question
                    bDeletionConfirmed = True
                End If
            End If
        End If

        Dim bMoveToTrashbox As Boolean = False
        Dim strDeletionReason As String = m_clsLanguage.GetText("docs_delete_reason_mail", "Sent per mail")

        If bDeletionConfirmed Then ' delete the documents

            ' With 0 the documents go to the trashbox and with 1 they are deleted directly. A
            ' negative setting also reaches here and leaves bMoveToTrashbox False.
            If m_Options.MoveToTrashboxOnMail = 0 Then ' always move
                bMoveToTrashbox = True
            ElseIf m_Options.MoveToTrashboxOnMail = 1 Then ' never move
                bMoveToTrashbox = False
            End If

            For Each strDocumentPath As String In listExportedDocuments

                m_MultiDok.DeleteDocuments(False, strDocumentPath, bMoveToTrashbox, strDeletionReason, "")

            Next

        End If

        ' Runs whether or not documents were deleted or the send succeeded.
        m_MultiDok.ClearExportProgressList() ' absichern, um sicher zu gehen, daß auch alle Liste geleert werden
        m_MultiDok.CreateOrHighlightEmptyDocument(True) ' After the export there always should be an empty document


        SwitchCameraActive(True)
        m_bNoDeletionOnEmailExport = False

    End Sub

    ' Function returns filename with or without extension
    Private Function GetFilenameOnly(ByVal strFilename As String, Optional ByVal bWithExtension As Boolean = True) As String

        Dim strOutput As String

        ' Scans backward for the last backslash; it ends at -1 if there is none, so iIndexSlash +
        ' 1 is then 0. Forward slashes are not treated as separators.
        Dim iIndexSlash As Integer = strFilename.Length - 1

        ' iterate through string from end to beginning until back slash found
        Do While iIndexSlash >= 0

            If strFilename.Substring(iIndexSlash, 1) = "\" Then
                Exit Do
            End If

            iIndexSlash -= 1
        Loop

        ' Example "C:\scan\page.1.pdf": slash at 7, last dot at 14. With the extension the result
        ' is "page.1.pdf"; without it, Substring(8, 6) gives "page.1".
        Dim iIndexDot As Integer = strFilename.Length - 1

        ' iterate through string from end to beginning until dot is found
        Do While iIndexDot >= 0

            If strFilename.Substring(iIndexDot, 1) = "." Then
                Exit Do
            End If

            iIndexDot -= 1
        Loop

        ' no dot in the file name itself: there is no extension
        If iIndexDot <= iIndexSlash Then
            ' Example "C:\a.b\file": the dot at 4 lies before the slash at 6, so the whole "file"
            ' is returned.
            iIndexDot = strFilename.Length
        End If

        ' filename.Length - 1 = Last Char
        If bWithExtension = True Then
            strOutput = strFilename.Substring(iIndexSlash + 1)
        Else
            strOutput = strFilename.Substring(iIndexSlash + 1, iIndexDot - iIndexSlash - 1)
        End If

        Return strOutput

    End Function

    ''' <summary>
    ''' m_clsLanguage must exist before the SetRegMessage calls below, because they read their texts
    ''' from it.
    ''' </summary>
    Public Sub InitLanguage()

        m_clsLanguage = New ClsLanguage(My.Application.Info.DirectoryPath)
        m_clsLanguage.LoadLanguage(m_Options.ApplicationLanguage)

        ' Do not translate; Meldungstexte to sceye.dll
        SetRegMessage("USB-Message_Text", "USB-Unplug")
        SetRegMessage("TWAIN_Colormode_Color", "TWAIN_Colormode_Color")
        SetRegMessage("Twain_Colormode_Greyscale", "Twain_Colormode_Greyscale")
        SetRegMessage("Twain_Colormode_BW", "Twain_Colormode_BW")
        SetRegMessage("Twain_lightprofile_0", "Twain_lightprofile_0")
        SetRegMessage("Twain_lightprofile_1", "Twain_lightprofile_1")
        SetRegMessage("Twain_Brightness_Auto_on", "Twain_Brightness_Auto_on")
        SetRegMessage("Twain_Brightness_Auto_off", "Twain_Brightness_Auto_off")
        SetRegMessage("Twain_smooth", "Twain_smooth")
        SetRegMessage("Twain_enhcontrast", "Twain_enhcontrast")
        SetRegMessage("Twain_nofilter", "Twain_nofilter")
        SetRegMessage("Twain_scan", "Twain_scan")
        SetRegMessage("Twain_resolution", "Twain_resolution")
        SetRegMessage("Twain_resolution100", "Twain_resolution100")
        SetRegMessage("Twain_resolution200", "Twain_resolution200")
        SetRegMessage("Twain_resolution300", "Twain_resolution300")
        SetRegMessage("Twain_Laseron", "Twain_Laseron")
        SetRegMessage("Twain_Laseroff", "Twain_Laseroff")
        SetRegMessage("Twain_AutoCropOn", "Twain_AutoCropOn")
        SetRegMessage("Twain_AutoCropOff", "Twain_AutoCropOff")

        ' The following tokens are necessary for Language configuration only
        SetRegMessage("SCMenuOCX1")
        ' The one-argument overload uses the token itself as the registry value name.
        SetRegMessage("SCMenuOCX2")
        SetRegMessage("SCMenuOCX3")

        SetRegMessage("SCMenuOCX1sub1")
        SetRegMessage("SCMenuOCX1sub2")
        SetRegMessage("SCMenuOCX1sub3")
        SetRegMessage("SCMenuOCX1sub4")
        SetRegMessage("SCMenuOCX1sub5")
        SetRegMessage("SCMenuOCX1sub6")

        SetRegMessage("SCMenuOCX2sub1")
        SetRegMessage("SCMenuOCX2sub2")
        SetRegMessage("SCMenuOCX2sub3")
        SetRegMessage("SCMenuOCX2sub4")
        SetRegMessage("SCMenuOCX2sub5")
        SetRegMessage("SCMenuOCX2sub6")

        SetRegMessage("SCMenuOCX3sub1")
        SetRegMessage("SCMenuOCX3sub2")
        SetRegMessage("SCMenuOCX3sub3")
        SetRegMessage("SCMenuOCX3sub4")

        SetRegMessage("SCMenu2OCX90")
        SetRegMessage("SCMenu2OCX91")
        SetRegMessage("SCMenu2OCX92")

    End Sub

    ''' <summary>
    ''' Writes the translated text under a fixed per-user registry path, with strKey as the value
    ''' name.
    ''' </summary>
    Private Sub SetRegMessage(ByVal strLngToken As String, ByVal strKey As String)

        Dim strRegPath As String = "HKCU\Software\Telratro\sceye6\sceye_messages"
        Dim strMessage As String = m_clsLanguage.GetText(strLngToken, "")

        ' An empty translation, as for a missing token whose default is "", writes nothing, so an
        ' existing registry value is kept and not cleared.
        If strMessage.Length = 0 Then

        Else

            m_clsRegistry.WriteStrValue(strRegPath, strKey, strMessage, True)

        End If

    End Sub

    Private Sub SetRegMessage(ByVal strLngToken As String)

        SetRegMessage(strLngToken, strLngToken)

    End Sub

    ''' <summary>
    ''' Renames the archive folder and creates a fresh empty one, copying Settings.xml back so
    ''' settings survive the move. The renamed copy is optionally deleted. Any exception is
    ''' swallowed. Directory.Move runs first, so if it fails nothing else changes. If a later step
    ''' fails, the archive may stay moved.
    ''' </summary>
    Private Sub MoveArchive(Optional ByVal bDeleteArchiveCopy As Boolean = False)

        Dim strArchivePath As String = Environment.GetEnvironmentVariable("APPDATA") & "\TorriMex\Archive_000"
        ' ToFileTime gives the current time as a number, making the suffix differ between calls
        ' made at different moments.
        Dim strArchiveCopyPath As String = Environment.GetEnvironmentVariable("APPDATA") & "\TorriMex\Archive_000_" & CStr(DateTime.Now.ToFileTime)

        Try

            Directory.Move(strArchivePath, strArchiveCopyPath)
            Directory.CreateDirectory(strArchivePath)

            If File.Exists(strArchiveCopyPath & "\Settings.xml") Then
                File.Copy(strArchiveCopyPath & "\Settings.xml", strArchivePath & "\Settings.xml")
            End If

            If bDeleteArchiveCopy AndAlso Directory.Exists(strArchiveCopyPath) Then
                Directory.Delete(strArchiveCopyPath, True)
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
