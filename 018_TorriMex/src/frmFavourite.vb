' Dialog form for creating or editing one favourite entry. The FavData constructor copies an entry
' into the controls, the user edits them, and after OK the caller reads them back through
' GetFavourite, checking m_bOK to tell OK from cancel. SetLanguage has to run after construction
' and before the help, counter and icon buttons are used, because those handlers call GetText on
' the language object it stores. The group radio buttons and the own-icon radio button share
' m_strSelectedIconPath: a group empties it, an own icon fills it, and GetFavourite copies it into
' FavIconPath. Two child windows are made on demand: a non-modal help window kept until the next
' help click or closing, and a modal icon picker disposed after each use.
Imports System.IO

Public Class frmFavourite
    ''' <summary>
    ''' It is not assigned by the FavData constructor, so there it keeps the Boolean default False
    ''' until a button is pressed.
    ''' </summary>
    Public m_bOK As Boolean ' Wenn true: OK-Button gedrückt. Bei false abgebrochen.
    ''' <summary>
    ''' Non-modal help window; at most one exists, because each help click and FormClosing dispose
    ''' the previous one.
    ''' </summary>
    Private m_frmFilenameGenerationHelp As frmFilenameGenerationHelp
    ''' <summary>
    ''' Nothing until SetLanguage is called; the help, counter and icon handlers call GetText on it
    ''' without a Nothing check.
    ''' </summary>
    Private m_clsLanguage As Telratro.ClsLanguage
    ''' <summary>
    ''' Lives only while Btn_SelectIcon_Click runs; PBoxIcon_MouseClick reaches the picker's panel
    ''' through it.
    ''' </summary>
    Private m_frm_icon As frmSelectIcon
    ''' <summary>
    ''' Own-icon path handed to FavIconPath by GetFavourite; empty means group mode, and each group
    ''' radio button clears it when checked.
    ''' </summary>
    Private m_strSelectedIconPath As String

    ''' <summary>
    ''' Kein leeres Default-Objekt. Name, Pfad, Filetype und CompressionQuality werden aus aFavourite übernommen.
    ''' Keine statusabhängige Default-Konstanten genommen. Somit ist die Variable aFavourite veränderbar.
    ''' </summary>
    ''' <param name="aFavourite"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aFavourite As FavData)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Starts empty so that, unless an existing icon file is found below, GetFavourite writes
        ' an empty FavIconPath, which this constructor reads back as group mode.
        m_strSelectedIconPath = ""
        ' Werte aus aFavourite übernehmen. aFavourite ist nicht wshrend dieses Fensters vernderbar.
        TBox_Name.Text = aFavourite.FavName
        TBox_Path.Text = aFavourite.FavPath
        ' TrackBar.Value throws when set outside Minimum..Maximum, so CompressionQuality must lie
        ' in the trackbar's range.
        TrackBar1.Value = aFavourite.CompressionQuality
        ' Filetypen:
        Select Case aFavourite.FavType
            ' Setting Checked fires the file-type CheckedChanged handlers, so lzw visibility and
            ' trackbar state are already updated here; a FavType outside these four cases leaves
            ' the designer defaults.
            Case FavData.E_FAVTYPE.FavTiff
                RButton_TIF.Checked = True 'em_tiff = 0  ' 0=TIF 1=PDF 2=PDFPlus 3=JPG
                RButton_JPG.Checked = False
                RButton_PDF.Checked = False
                RButton_PdfPlus.Checked = False
            Case FavData.E_FAVTYPE.FavJpg
                RButton_TIF.Checked = False
                RButton_JPG.Checked = True 'em_jpg = 3  ' 0=TIF 1=PDF 2=PDFPlus 3=JPG
                RButton_PDF.Checked = False
                RButton_PdfPlus.Checked = False
            Case FavData.E_FAVTYPE.FavPdf
                RButton_TIF.Checked = False
                RButton_JPG.Checked = False
                RButton_PDF.Checked = True 'em_pdf = 1  ' 0=TIF 1=PDF 2=PDFPlus 3=JPG
                RButton_PdfPlus.Checked = False
            Case FavData.E_FAVTYPE.FavPdfPlus
                RButton_TIF.Checked = False
                RButton_JPG.Checked = False
                RButton_PDF.Checked = False
                RButton_PdfPlus.Checked = True 'em_PDFPlus = 2  ' 0=TIF 1=PDF 2=PDFPlus 3=JPG

        End Select


        ' Gruppe:
        If aFavourite.FavIconPath.Length = 0 Then
            ' Only an empty FavIconPath selects a group; Length is read directly, so FavIconPath
            ' must not be Nothing.
            Select Case aFavourite.FavGroup
                Case "Group1"
                    RB_Group1.Checked = True
                    RB_Group2.Checked = False
                    RB_Group3.Checked = False
                    RB_Group4.Checked = False
                    RB_Group5.Checked = False
                Case "Group2"
                    RB_Group1.Checked = False
                    RB_Group2.Checked = True
                    RB_Group3.Checked = False
                    RB_Group4.Checked = False
                    RB_Group5.Checked = False
                Case "Group3"
                    RB_Group1.Checked = False
                    RB_Group2.Checked = False
                    RB_Group3.Checked = True
                    RB_Group4.Checked = False
                    RB_Group5.Checked = False
                Case "Group4"
                    RB_Group1.Checked = False
                    RB_Group2.Checked = False
                    RB_Group3.Checked = False
                    RB_Group4.Checked = True
                    RB_Group5.Checked = False
                Case "Group5"
                    RB_Group1.Checked = False
                    RB_Group2.Checked = False
                    RB_Group3.Checked = False
                    RB_Group4.Checked = False
                    RB_Group5.Checked = True
                ' An unknown or empty group name falls back to Group1, the same default
                ' GetFavourite writes.
                Case Else
                    RB_Group1.Checked = True
                    RB_Group2.Checked = False
                    RB_Group3.Checked = False
                    RB_Group4.Checked = False
                    RB_Group5.Checked = False
            End Select
            ' Icon selbstdefiniert
        Else
            ' Own-icon mode: every group button is cleared so RB_OwnIcon is the only checked
            ' choice.
            RB_Group1.Checked = False
            RB_Group2.Checked = False
            RB_Group3.Checked = False
            RB_Group4.Checked = False
            RB_Group5.Checked = False
            RB_OwnIcon.Checked = True
            ' Tag is set after Checked, so the RB_OwnIcon handler fired by the line above sees the
            ' earlier Tag; this path is read from Tag again when the button is checked later, for
            ' example by Btn_SelectIcon_Click.
            RB_OwnIcon.Tag = aFavourite.FavIconPath
            ' Image and selected path are taken only when the file exists; a missing file leaves
            ' m_strSelectedIconPath empty here.
            If File.Exists(aFavourite.FavIconPath) Then
                ' The Using block disposes the file-backed bitmap at once, so the icon file is not
                ' held open by the form.
                Using bmpSource As New Bitmap(aFavourite.FavIconPath)
                    RB_OwnIcon.Image = ScaleImage(bmpSource, 24, 24)
                End Using
                m_strSelectedIconPath = aFavourite.FavIconPath
            End If
        End If

        ' CheckBox subFolder Selection
        If aFavourite.ShowSubFolderSelection = 1 Then
            CheckBox_SubFolderSelection.Checked = True
        Else
            CheckBox_SubFolderSelection.Checked = False
        End If

        ' lzw Kompression
        If aFavourite.CompressionType = 1 Then
            CBox_lzw.Checked = True
        Else
            CBox_lzw.Checked = False
        End If

        ' Filename Generation Scheme
        TBox_FilenameGeneration.Text = aFavourite.NamingScheme

        ' delete imported File on import:
        If aFavourite.DeleteImportedFile = 1 Then
            CBox_DeleteFileOnImport.Checked = True
        Else
            CBox_DeleteFileOnImport.Checked = False
        End If

        If aFavourite.VirtualSubFolders = 1 Then
            CBox_VirtualSubFolders.Checked = True
        Else
            CBox_VirtualSubFolders.Checked = False
        End If

    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Stays Nothing until SetLanguage; the handlers that call GetText on it need that call
        ' first.
        m_clsLanguage = Nothing
        ' Werte der Konstanten übernehmen:

        '' Start-Initialisierung wie beim SaveFileDialog: 
        TrackBar1.Value = 7 ' default Konstante übernehmen, Wert 0..9. TIFF: 0=unkomprimiert, 1=lzw, 9=zip
        ' A new favourite starts at the current user's Documents folder.
        TBox_Path.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ' Checking TIF runs CheckCompressionOptionAvailable, so the lzw box starts visible.
        RButton_TIF.Checked = True  ' 0=TIF 1=PDF 2=PDFPlus 3=JPG
        RButton_JPG.Checked = False
        RButton_PDF.Checked = False
        RButton_PdfPlus.Checked = False

        CheckBox_SubFolderSelection.Checked = False
        m_bOK = False
    End Sub

    ''' <summary>
    ''' Replaces every caption through aLanguage and then keeps the object for the handlers that
    ''' build texts later.
    ''' </summary>
    Public Sub SetLanguage(ByRef aLanguage As Telratro.ClsLanguage)
        Me.Text = aLanguage.GetText("Frm_Favourite_Title_Text", "edit/create Favourite entry")
        Me.Label_Name.Text = aLanguage.GetText("Frm_Favourite_Name_Text", "Name")
        Me.Label_Path.Text = aLanguage.GetText("Frm_Favourite_Path_Text", "Path")
        Me.CheckBox_SubFolderSelection.Text = aLanguage.GetText("Frm_Favourite_SubFolderSelection_Text", "Show sub-folder selection")
        Me.Label_FileType.Text = aLanguage.GetText("Frm_Favourite_FileType_Text", "Filetype")
        Me.RButton_TIF.Text = aLanguage.GetText("Frm_Favourite_FileType_Tiff_Text", "TIF")
        Me.RButton_PDF.Text = aLanguage.GetText("Frm_Favourite_FileType_Pdf_Text", "PDF")
        Me.RButton_PdfPlus.Text = aLanguage.GetText("Frm_Favourite_FileType_PdfPlus_Text", "PDFPlus")
        Me.RButton_JPG.Text = aLanguage.GetText("Frm_Favourite_FileType_Jpg_Text", "Jpg")
        Me.Label_Compression.Text = aLanguage.GetText("Frm_Favourite_Compression_Text", "Compression")
        Me.CBox_lzw.Text = aLanguage.GetText("Frm_Favourite_LzwCompression_Text", "lzw compression")
        Me.Btn_OK.Text = aLanguage.GetText("Frm_Favourite_Button_OK_Text", "OK")
        Me.Btn_Cancel.Text = aLanguage.GetText("Frm_Favourite_Button_Cancel_Text", "Cancel")
        ' Filename generation
        Me.Label_FilenameGeneration.Text = aLanguage.GetText("Frm_Favourite_FilenameGeneration_Text", "autom. Filename")
        Me.Label_NextPersistentCounter.Text = aLanguage.GetText("Frm_Favourite_NextPersistentCounter", "next persistent counter value")

        ' Only an empty name gets the translated default, so a name loaded from FavData is kept;
        ' this relies on the constructor having filled TBox_Name first.
        If Me.TBox_Name.Text.Length = 0 Then
            Me.TBox_Name.Text = aLanguage.GetText("Frm_Favourite_DefaultName_Text", "Favourite")
        End If

        Me.Label_Group.Text = aLanguage.GetText("Frm_Favourite_Group_Label", "Group")
        Me.Label_VirtualSubFolders.Text = aLanguage.GetText("Frm_Favourite_VirtualSubFolders_Label", "Virtual sub folder selection")
        Me.CBox_VirtualSubFolders.Text = aLanguage.GetText("Frm_Favourite_VirtualSubFolders_CBox", "show links in favourite folder as sub folder selection dialog")

        Me.Label_DeleteFileOnImport.Text = aLanguage.GetText("Frm_Favourite_DeleteFileOnImport_Label", "After successful file import")
        Me.CBox_DeleteFileOnImport.Text = aLanguage.GetText("Frm_Favourite_DeleteFileOnImport_CBox", "move imported file(s) to Windows recycle bin")
        Me.Btn_SelectIcon.Text = aLanguage.GetText("Frm_Favourite_SelectIcon_Button", "select another icon")

        ' Stored last; help, counter and icon handlers read it.
        m_clsLanguage = aLanguage
    End Sub

    ''' <summary>
    ''' Ending the dialog instead of Close keeps the controls alive, so the caller can still read them through
    ''' GetFavourite. m_bOK tells OK from cancel.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' Button 2: Hide. Aufrufer: Abfrage, ob Wert in Settings übernehmen. Ggf. GetFavourite aufrufen.
        m_bOK = True
        ' ends the modal dialog without closing it (under Mono, Hide leaves the main window disabled)
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Ended, not closed, for the same reason as OK. m_bOK = False marks the edit as discarded.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.m_bOK = False
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Copies the controls back into aFavourite, including FavIconPath from m_strSelectedIconPath;
    ''' callable after the dialog ends because OK and Cancel end it without closing it. FavData
    ''' members not assigned here keep their values.
    ''' </summary>
    Public Sub GetFavourite(ByRef aFavourite As FavData)
        aFavourite.FavName = TBox_Name.Text
        aFavourite.FavPath = TBox_Path.Text
        aFavourite.CompressionQuality = TrackBar1.Value
        ' Filetypen:
        If RButton_TIF.Checked Then
            ' If no file-type button is checked, FavType keeps its previous value.
            aFavourite.FavType = FavData.E_FAVTYPE.FavTiff
        ElseIf RButton_JPG.Checked Then
            aFavourite.FavType = FavData.E_FAVTYPE.FavJpg '.em_jpg 
        ElseIf RButton_PDF.Checked Then
            aFavourite.FavType = FavData.E_FAVTYPE.FavPdf  '.em_pdf 
        ElseIf RButton_PdfPlus.Checked Then
            aFavourite.FavType = FavData.E_FAVTYPE.FavPdfPlus  '.em_PDFPlus 
        End If

        ' Favourite-Gruppe auslesen:
        If RB_Group1.Checked Then
            aFavourite.FavGroup = "Group1"
        ElseIf RB_Group2.Checked Then
            aFavourite.FavGroup = "Group2"
        ElseIf RB_Group3.Checked Then
            aFavourite.FavGroup = "Group3"
        ElseIf RB_Group4.Checked Then
            aFavourite.FavGroup = "Group4"
        ElseIf RB_Group5.Checked Then
            aFavourite.FavGroup = "Group5"
        Else
            ' Reached when RB_OwnIcon is checked: the group becomes Group1 and the own icon is
            ' marked by a nonempty FavIconPath instead.
            aFavourite.FavGroup = "Group1" ' default
        End If

        ' Show sub folder selection in this Favourite folder
        If CheckBox_SubFolderSelection.Checked Then
            aFavourite.ShowSubFolderSelection = 1
        Else
            aFavourite.ShowSubFolderSelection = 0
        End If

        ' Kompression: Wenn lzw geprüft, wird aCompressionType = 1 gesetzt und aCompressionQuality irrelevant:
        If CBox_lzw.Checked Then
            aFavourite.CompressionType = 1 ' 1=lzw, else 0=none
        Else
            aFavourite.CompressionType = 0
        End If

        ' Filename_Generation_Scheme und Generation Counter:
        aFavourite.NamingScheme = TBox_FilenameGeneration.Text
        ' CInt throws on text that is not a number, such as an empty box; the reset and set
        ' buttons write six-digit text like 000012, which CInt reads as 12.
        aFavourite.PersistentCounter = CInt(Me.TBox_PersistCounter.Text)

        ' Favourite: delete imported files.
        If CBox_DeleteFileOnImport.Checked Then
            aFavourite.DeleteImportedFile = 1
        Else
            aFavourite.DeleteImportedFile = 0
        End If

        ' selbstdefinierter Icon-Pfad:
        aFavourite.FavIconPath = m_strSelectedIconPath

        ' Same integer flag rule as the other check boxes: 1 when checked, otherwise 0.
        If Me.CBox_VirtualSubFolders.Checked Then
            aFavourite.VirtualSubFolders = 1
        Else
            aFavourite.VirtualSubFolders = 0
        End If

    End Sub

    Private Sub Button_SelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SelectFolder.Click
        ' Single-folder picker from the FolderBrowserEx library.
        Dim fdlg As New FolderBrowserEx.FolderBrowserDialog
        fdlg.AllowMultiSelect = False
        ' Only an existing folder is used as the start folder; otherwise the dialog opens at its
        ' own default.
        If Directory.Exists(Me.TBox_Path.Text) Then
            fdlg.InitialFolder = Me.TBox_Path.Text
        End If
        ' The path text changes only when the dialog returns OK.
        If fdlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.TBox_Path.Text = fdlg.SelectedFolder
        End If
    End Sub
    ''' <summary>
    ''' JPG, PDF and PDFPlus hide the lzw box and always allow the quality trackbar; TIF shows the
    ''' box and enables the trackbar only while lzw is unchecked. Example: TIF with lzw checked
    ''' gives a visible box and a disabled trackbar.
    ''' </summary>
    Private Sub CheckCompressionOptionAvailable()
        If RButton_JPG.Checked Or RButton_PdfPlus.Checked Or RButton_PDF.Checked Then
            'Kompressionaus, da nicht vorhanden
            CBox_lzw.Visible = False
            TrackBar1.Enabled = True
        Else
            ' Komprssion ist anwendbar:
            CBox_lzw.Visible = True
            TrackBar1.Enabled = Not CBox_lzw.Checked
        End If
    End Sub

    ''' <summary>
    ''' Switching type fires CheckedChanged on the button losing and the one gaining Checked; the
    ''' check reads only current states, so the last call sets the final result.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RButton_TIF.CheckedChanged
        CheckCompressionOptionAvailable()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RButton_JPG.CheckedChanged
        CheckCompressionOptionAvailable()
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RButton_PDF.CheckedChanged
        CheckCompressionOptionAvailable()
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RButton_PdfPlus.CheckedChanged
        CheckCompressionOptionAvailable()
    End Sub

    ''' <summary>
    ''' Sets the trackbar from this box alone, without looking at the file type; the box is visible
    ''' only for TIF, so users can toggle it only there.
    ''' </summary>
    Private Sub CBox_lzw_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox_lzw.CheckedChanged
        If CBox_lzw.Checked Then
            TrackBar1.Enabled = False
        Else
            TrackBar1.Enabled = True
        End If
    End Sub

    Private Sub Btn_FilenameGenerationHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_FilenameGenerationHelp.Click
        ' close existing instance of file name generation help window
        If Me.m_frmFilenameGenerationHelp IsNot Nothing Then
            ' The previous help window is hidden, closed and disposed first, so repeated clicks
            ' never stack windows.
            Me.m_frmFilenameGenerationHelp.Hide()
            Me.m_frmFilenameGenerationHelp.Close()
            Me.m_frmFilenameGenerationHelp.Dispose()
            Me.m_frmFilenameGenerationHelp = Nothing
        End If

        ' (re-)create instance of file name generation help window
        Me.m_frmFilenameGenerationHelp = New frmFilenameGenerationHelp

        ' set location of file name generation help window
        Me.m_frmFilenameGenerationHelp.StartPosition = FormStartPosition.Manual
        ' Point plus Size places the help window 10 pixels right of this form, top-aligned; a form
        ' at (100, 50) with width 400 puts it at (510, 50).
        Me.m_frmFilenameGenerationHelp.Location = Me.Location + New Size(Me.Width + 10, 0)

        ' Set language
        Dim helpTitle As String = ""
        Dim helpLabel1 As String = ""
        Dim helpLabel2 As String = ""

        ' Needs m_clsLanguage from SetLanguage; each text is fetched with an empty default.
        helpTitle = m_clsLanguage.GetText("favourite_filenamegeneration_help_title", "")
        helpLabel1 = m_clsLanguage.GetText("favourite_filenamegeneration_help_label1", "")
        ' Each entry is a " - " bullet followed by a blank line, building one text for Label2.
        helpLabel2 = " - " & m_clsLanguage.GetText("favourite_filenamegeneration_help_default", "") & vbCrLf & vbCrLf
        helpLabel2 += " - " & m_clsLanguage.GetText("favourite_filenamegeneration_help_prefix", "") & vbCrLf & vbCrLf
        helpLabel2 += " - " & m_clsLanguage.GetText("favourite_filenamegeneration_help_timestamp", "") & vbCrLf & vbCrLf
        helpLabel2 += " - " & m_clsLanguage.GetText("favourite_filenamegeneration_help_counter", "") & vbCrLf & vbCrLf
        ' Persistent-counter parts 1 and 2 are joined by a single line break so they read as one
        ' bullet.
        helpLabel2 += " - " & m_clsLanguage.GetText("favourite_filenamegeneration_help_persistcounter1", "") & vbCrLf
        helpLabel2 += m_clsLanguage.GetText("favourite_filenamegeneration_help_persistcounter2", "") & vbCrLf & vbCrLf

        Me.m_frmFilenameGenerationHelp.Text = helpTitle
        Me.m_frmFilenameGenerationHelp.Label1.Text = helpLabel1
        Me.m_frmFilenameGenerationHelp.Label2.Text = helpLabel2

        ' Set language
        Me.m_frmFilenameGenerationHelp.Btn_Close.Text = m_clsLanguage.GetText("favourite_filenamegeneration_help_button_close_text", "Close")

        ' show file name generation help window
        Me.m_frmFilenameGenerationHelp.Show(Me)
    End Sub

    ''' <summary>
    ''' Closing this form also disposes an open help window, because it is shown owned but kept in a
    ''' field of this form.
    ''' </summary>
    Private Sub frmFavourite_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' close file name generation help window
        If Me.m_frmFilenameGenerationHelp IsNot Nothing Then
            Me.m_frmFilenameGenerationHelp.Hide()
            Me.m_frmFilenameGenerationHelp.Close()
            Me.m_frmFilenameGenerationHelp.Dispose()
            Me.m_frmFilenameGenerationHelp = Nothing
        End If
    End Sub

    Private Sub frmFavourite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts with no help window reference, so the first help click has nothing to close.
        Me.m_frmFilenameGenerationHelp = Nothing
    End Sub

    Private Sub Btn_ResetPersistentCounter_Click(sender As System.Object, e As System.EventArgs) Handles Btn_ResetPersistentCounter.Click
        ' Six-digit zero padding: 1 becomes "000001".
        Me.TBox_PersistCounter.Text = String.Format("{0:000000}", 1)
    End Sub

    Private Sub Btn_SetPersistentCounter_Click(sender As Object, e As EventArgs) Handles Btn_SetPersistentCounter.Click
        ' Needs m_clsLanguage from SetLanguage.
        Dim promptText As String = Me.m_clsLanguage.GetText("favourite_persistcounter_set_text", "Enter a new number for persistent counter value")
        Dim title As String = Me.m_clsLanguage.GetText("favourite_persistcounter_set_title", "persistent counter value")
        ' The box is prefilled with the current counter text; InputBox returns an empty string on
        ' Cancel.
        Dim input As String = InputBox(promptText, title, Me.TBox_PersistCounter.Text)
        Dim bIsOk As Boolean = False

        ' IsNumeric accepts "1.5" but Integer.TryParse rejects it, and zero or negatives fail the
        ' > 0 test; "12" becomes "000012". Values above 999999 keep all their digits, as the
        ' format only pads.
        If IsNumeric(input) Then
            Dim newCounterValue As Integer = -1
            If Integer.TryParse(input, newCounterValue) AndAlso (newCounterValue > 0) Then
                Me.TBox_PersistCounter.Text = String.Format("{0:000000}", newCounterValue)
                bIsOk = True
            End If
        End If

        ' Any rejected input, including the empty string from Cancel, shows this message and
        ' leaves the counter unchanged.
        If bIsOk = False Then
            Dim individual_text As String = Me.m_clsLanguage.GetText("favourite_persistcounter_set_error_text", "Not a valid number")
            Dim individual_title As String = Me.m_clsLanguage.GetText("favourite_persistcounter_set_error_title", "Error")
            MsgBox(individual_text, MsgBoxStyle.Exclamation, individual_title)
        End If
    End Sub

    Private Sub Btn_SelectIcon_Click(sender As Object, e As EventArgs) Handles Btn_SelectIcon.Click
        ' Checking RB_OwnIcon first fires its handler, which restores the path from Tag if one is
        ' set, so a cancelled picker keeps the previous own icon.
        Me.RB_OwnIcon.Checked = True
        ' Liste Sceye-Store/favicons.png einlesen und frmSelectIcon.ImageListIcons befüllen: 
        Dim strFaviconPath As String = Path.Combine(My.Application.Info.DirectoryPath, "favicons")
        Dim iconList As New List(Of String)
        If Directory.Exists(strFaviconPath) = True Then
            ' PNG files are gathered first, then ICO files; the list is sorted later anyway.
            Dim iconFiles() As String = Directory.GetFiles(strFaviconPath, "*.png")
            For Each foundFile As String In iconFiles
                iconList.Add(foundFile)
            Next

            Dim iconFiles2 As String() = Directory.GetFiles(strFaviconPath, "*.ico")
            For Each foundFile As String In iconFiles2
                iconList.Add(foundFile)
            Next

        End If

        Dim strPath As String
        Dim pboxAdd As PictureBox
        ' With no icon files nothing opens, but RB_OwnIcon stays checked.
        If iconList.Count > 0 Then
            ' Any earlier picker is closed and disposed before a new one is built.
            If Me.m_frm_icon IsNot Nothing Then
                Me.m_frm_icon.Close()
                Me.m_frm_icon.Dispose()
                Me.m_frm_icon = Nothing
            End If
            Me.m_frm_icon = New frmSelectIcon
            Me.m_frm_icon.Btn_OK.Text = m_clsLanguage.GetText("Frm_SelectIcon_OK_Button", "OK")
            Me.m_frm_icon.Btn_Cancel.Text = m_clsLanguage.GetText("Frm_SelectIcon_Cancel_Button", "Cancel")
            Me.m_frm_icon.Text = m_clsLanguage.GetText("Frm_SelectIcon_Title", "Select an icon")

            ' Flowlayout horizontal ausrichten:
            Me.m_frm_icon.FlowLayoutPanel1.FlowDirection = FlowDirection.LeftToRight

            ' The default string sort orders by full path, so PNG and ICO files interleave
            ' alphabetically.
            iconList.Sort()
            ' Iconliste anzeigen:
            For Each strPath In iconList

                pboxAdd = New PictureBox
                ' Each bitmap keeps its file open; PBoxIcon_Disposed releases it when the picker
                ' and its controls are disposed.
                pboxAdd.Image = New Bitmap(strPath)
                pboxAdd.Size = New Size(48, 48)
                pboxAdd.SizeMode = PictureBoxSizeMode.Zoom
                pboxAdd.Padding = New Padding(2)
                pboxAdd.BorderStyle = BorderStyle.None
                ' Tag carries the file path of each shown icon.
                pboxAdd.Tag = strPath
                AddHandler pboxAdd.MouseClick, AddressOf PBoxIcon_MouseClick
                AddHandler pboxAdd.Disposed, AddressOf PBoxIcon_Disposed
                Me.m_frm_icon.FlowLayoutPanel1.Controls.Add(pboxAdd)
            Next

            Me.m_frm_icon.StartPosition = FormStartPosition.CenterParent
            ' Modal: execution resumes here only after the picker has ended.
            Me.m_frm_icon.ShowDialog(Me)

            ' The own icon changes only when the picker reports OK and a nonempty path; otherwise
            ' the previous icon and path stay.
            If Me.m_frm_icon.m_bOK AndAlso Me.m_frm_icon.m_strSelectedPath.Length > 0 Then
                ' Icon wurde neu geändert:
                Using bmpSource As New Bitmap(Me.m_frm_icon.m_strSelectedPath)
                    ' The source bitmap is disposed after ScaleImage, keeping the chosen file
                    ' unlocked.
                    RB_OwnIcon.Image = ScaleImage(bmpSource, 28, 28)
                End Using
                RB_OwnIcon.Tag = Me.m_frm_icon.m_strSelectedPath
                Me.m_strSelectedIconPath = Me.m_frm_icon.m_strSelectedPath
            End If
            ' Each cleanup step rechecks the reference, any exception is swallowed, and the field
            ' is cleared afterwards in every case.
            Try
                If Me.m_frm_icon IsNot Nothing Then Me.m_frm_icon.Hide()
                If Me.m_frm_icon IsNot Nothing Then Me.m_frm_icon.Close()
                If Me.m_frm_icon IsNot Nothing Then Me.m_frm_icon.Dispose()
            Catch ex As Exception

            End Try

            Me.m_frm_icon = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Draws a border on the clicked icon after removing it from every box, so one icon at a time
    ''' looks selected; layout is suspended while borders change.
    ''' </summary>
    Private Sub PBoxIcon_MouseClick(sender As Object, e As MouseEventArgs)
        Dim pbox As PictureBox = DirectCast(sender, PictureBox)
        Me.m_frm_icon.FlowLayoutPanel1.SuspendLayout()
        For Each pb As PictureBox In Me.m_frm_icon.FlowLayoutPanel1.Controls
            pb.BorderStyle = BorderStyle.None
        Next
        Me.m_frm_icon.FlowLayoutPanel1.ResumeLayout()
        pbox.BorderStyle = BorderStyle.FixedSingle
    End Sub

    ''' <summary>
    ''' Disposes the bitmap loaded from file when its picture box is disposed, as PictureBox leaves
    ''' its Image alone on disposal.
    ''' </summary>
    Private Sub PBoxIcon_Disposed(sender As Object, e As EventArgs)
        Dim pbox As PictureBox = DirectCast(sender, PictureBox)
        If pbox.Image IsNot Nothing Then pbox.Image.Dispose()
    End Sub

    ''' <summary>
    ''' Each group handler clears the own-icon path only when its button becomes checked, not when
    ''' it is unchecked, so a group choice makes GetFavourite write an empty FavIconPath.
    ''' </summary>
    Private Sub RB_Group1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Group1.CheckedChanged
        If Me.RB_Group1.Checked Then m_strSelectedIconPath = ""
    End Sub

    Private Sub RB_Group2_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Group2.CheckedChanged
        If Me.RB_Group2.Checked Then m_strSelectedIconPath = ""
    End Sub

    Private Sub RB_Group3_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Group3.CheckedChanged
        If Me.RB_Group3.Checked Then m_strSelectedIconPath = ""
    End Sub

    Private Sub RB_Group4_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Group4.CheckedChanged
        If Me.RB_Group4.Checked Then m_strSelectedIconPath = ""
    End Sub

    Private Sub RB_Group5_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Group5.CheckedChanged
        If Me.RB_Group5.Checked Then m_strSelectedIconPath = ""
    End Sub

    ''' <summary>
    ''' Rechecking the own-icon button restores the path kept in Tag; with no Tag the current path
    ''' stays.
    ''' </summary>
    Private Sub RB_OwnIcon_CheckedChanged(sender As Object, e As EventArgs) Handles RB_OwnIcon.CheckedChanged
        If Me.RB_OwnIcon.Checked AndAlso Not RB_OwnIcon.Tag Is Nothing Then
            m_strSelectedIconPath = RB_OwnIcon.Tag.ToString
        End If
    End Sub

End Class
