' Modal dialog that lists the documents in the trash box and lets the user restore a selection or
' ask for the trash box to be cleared. The list is a MultiDok of type Trashbox inside
' Panel_Trashbox_Multidok, created only after the form is shown, through a one-shot timer. Results
' reach the caller through the public fields: m_bDocumentsRestored and
' m_strLastRestoredDocIdentifier after a restore, m_bClearTrashbox after a confirmed clear. The
' dialog performs the restore itself but leaves clearing to whoever reads m_bClearTrashbox.
Imports TorriMex.Telratro

Public Class frmTrashboxRestore
    Private m_Trashbox_Multidok As MultiDok
    Private m_clsLanguage As ClsLanguage
    Private m_ToolboxHelper As ToolboxHelper
    Private m_EasyGUI As clsEasyGUI
    Public m_bDocumentsRestored As Boolean
    Public m_strLastRestoredDocIdentifier As String
    Public m_bClearTrashbox As Boolean
    Private m_ParentWindow As Form1

    Sub New(ByRef aLanguage As ClsLanguage, ByRef aToolboxHelper As ToolboxHelper, ByRef aEasyGUI As clsEasyGUI, ByRef aParentWindow As Form1)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_clsLanguage = aLanguage
        m_ToolboxHelper = aToolboxHelper
        m_EasyGUI = aEasyGUI
        m_ParentWindow = aParentWindow
        m_bDocumentsRestored = False
        m_strLastRestoredDocIdentifier = ""

        Me.Text = m_clsLanguage.GetText("docs_trashbox_dialog_tt", "Show Trashbox")
        Me.Button1.Text = m_clsLanguage.GetText("docs_trashbox_restore_button", "restore selected document(s)")
        Me.Button2.Text = m_clsLanguage.GetText("docs_trashbox_clear_button", "clear trashbox")

    End Sub

    ''' <summary>
    ''' Runs once, because the tick's own timer is switched off first; the buttons stay disabled
    ''' until the MultiDok exists, so no click meets a half-built view.
    ''' </summary>
    Private Sub RefreshView(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim _tmr As Timer = sender
        _tmr.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        Me.Button1.Enabled = False
        Me.Button2.Enabled = False
        Me.Panel_Trashbox_Multidok.SuspendLayout()
        m_Trashbox_Multidok = New MultiDok(m_ParentWindow, Me.Panel_Trashbox_Multidok, m_ToolboxHelper, m_clsLanguage, MultiDokType.Trashbox, False, 1, m_EasyGUI)
        Me.Panel_Trashbox_Multidok.ResumeLayout()
        Me.Cursor = Cursors.Default
        Me.Button1.Enabled = True
        Me.Button2.Enabled = True
    End Sub

    ''' <summary>
    ''' Closes the dialog with OK only after a restore; a click before RefreshView has built the
    ''' view, or with nothing selected, leaves the dialog open.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'restore selecteddocuments
        If m_Trashbox_Multidok Is Nothing Then Exit Sub
        Dim lSelectedDocumentsList As List(Of String) = m_Trashbox_Multidok.GetDocumentSelectionList
        Dim strDocumentIdentifier As String = ""
        If lSelectedDocumentsList.Count = 0 Then
            Dim strMessage As String = m_clsLanguage.GetText("docs_trashbox_nodocuments_text", "You don't have selected any documents.")
            Dim strTitle As String = m_clsLanguage.GetText("docs_trashbox_nodocuments_title", "Attention")
            MsgBox(strMessage, MsgBoxStyle.Exclamation, strTitle)
            Exit Sub
        End If
        ' strDocumentIdentifier starts empty and is passed to the restore call; whatever it holds
        ' afterwards is what the caller gets in m_strLastRestoredDocIdentifier.
        m_ToolboxHelper.RestoreDocumentsFromTrashbox(lSelectedDocumentsList, strDocumentIdentifier)
        m_bDocumentsRestored = True
        m_strLastRestoredDocIdentifier = strDocumentIdentifier
        ' ends the modal dialog (under Mono, hiding it instead leaves the main window disabled)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' DefaultButton2 makes No the default answer; on No the dialog stays open and no flag
        ' changes.
        If MsgBox(m_clsLanguage.GetText("docs_trashbox_clearask", "Are you sure to delete the trashbox ?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, m_clsLanguage.GetText("docs_trashbox_clearask_title", "Clear trashbox")) = MsgBoxResult.Yes Then
            m_bClearTrashbox = True
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmTrashboxRestore_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Defers building the view until after Shown, so the window is already on screen, showing
        ' the wait cursor, while the list is built.
        Dim _tmr As New Timer
        _tmr.Interval = 100
        AddHandler _tmr.Tick, AddressOf RefreshView
        _tmr.Enabled = True
    End Sub
End Class
