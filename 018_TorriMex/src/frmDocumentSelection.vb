''' <summary>
''' Dialog that asks whether an operation such as save as, print, e-mail, export or scanning should
''' apply to all documents or only the selected one. The constructor picks the localized texts for
''' the requested mode and resets the stored answer. Each button handler records its choice in the
''' public result field and hides the form, so the caller reads that field once the dialog has been
''' dismissed.
''' </summary>
Public Class frmDocumentSelection
    '#######################################################################################################
    '## local variables

    Private m_clsLanguage As Telratro.ClsLanguage
    ''' <summary>
    ''' Answer read by the caller after the dialog closes. It starts as Unknown and stays Unknown if
    ''' the window is closed without pressing one of the three buttons, so callers must handle that
    ''' value as well as Cancel.
    ''' </summary>
    Public m_Result As FrmDocumentSelectionResult

    '#######################################################################################################
    '## constructor

    Public Sub New(ByRef aClsLanguage As Telratro.ClsLanguage, ByVal aFrmDocumentSelectionType As FrmDocumentSelectionType)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_clsLanguage = aClsLanguage

        ' Label2 is hidden in every mode; only Label1 carries the prompt.
        Me.Label2.Visible = False

        ' Every mode reuses the same three buttons and one label and only swaps the language keys.
        ' A SaveAll result therefore means "all documents" for print, e-mail, export and scanning
        ' too. A mode value not listed here leaves the designer texts in place.
        Select Case aFrmDocumentSelectionType
            Case FrmDocumentSelectionType.SaveAs
                Me.Text = m_clsLanguage.GetText("docs_saveasselection_title", "Save as - Document selection")
                Btn_SaveAll.Text = m_clsLanguage.GetText("docs_saveasall_button", "Save all documents")
                Btn_SaveSelectedOnly.Text = m_clsLanguage.GetText("docs_saveasselected_button", "Save only the selected document")
                Btn_Cancel.Text = m_clsLanguage.GetText("docs_saveascancel_button", "Cancel")
                Label1.Text = m_clsLanguage.GetText("docs_saveas_label", "What do you want to save ?")
            Case FrmDocumentSelectionType.Print
                Me.Text = m_clsLanguage.GetText("docs_printselection_title", "Save as - Document selection")
                Btn_SaveAll.Text = m_clsLanguage.GetText("docs_printall_button", "Save all documents")
                Btn_SaveSelectedOnly.Text = m_clsLanguage.GetText("docs_printselected_button", "Save only the selected document")
                Btn_Cancel.Text = m_clsLanguage.GetText("docs_printcancel_button", "Cancel")
                Label1.Text = m_clsLanguage.GetText("docs_print_label", "What do you want to save ?")
            Case FrmDocumentSelectionType.EMail
                Me.Text = m_clsLanguage.GetText("docs_emailselection_title", "Save as - Document selection")
                Btn_SaveAll.Text = m_clsLanguage.GetText("docs_emailall_button", "Save all documents")
                Btn_SaveSelectedOnly.Text = m_clsLanguage.GetText("docs_emailselected_button", "Save only the selected document")
                Btn_Cancel.Text = m_clsLanguage.GetText("docs_emailcancel_button", "Cancel")
                Label1.Text = m_clsLanguage.GetText("docs_email_label", "What do you want to save ?")
            Case FrmDocumentSelectionType.ExportTarget
                Me.Text = m_clsLanguage.GetText("docs_exportselection_title", "Save as - Document selection")
                Btn_SaveAll.Text = m_clsLanguage.GetText("docs_exportall_button", "Save all documents")
                Btn_SaveSelectedOnly.Text = m_clsLanguage.GetText("docs_exportselected_button", "Save only the selected document")
                Btn_Cancel.Text = m_clsLanguage.GetText("docs_exportcancel_button", "Cancel")
                Label1.Text = m_clsLanguage.GetText("docs_export_label", "What do you want to save ?")
            Case FrmDocumentSelectionType.Twain
                Me.Text = m_clsLanguage.GetText("docs_twainselection_title", "Save as - Document selection")
                Btn_SaveAll.Text = m_clsLanguage.GetText("docs_twainall_button", "Save all documents")
                Btn_SaveSelectedOnly.Text = m_clsLanguage.GetText("docs_twainselected_button", "Save only the selected document")
                Btn_Cancel.Text = m_clsLanguage.GetText("docs_twaincancel_button", "Cancel")
                Label1.Text = m_clsLanguage.GetText("docs_twain_label", "What do you want to save ?")
        End Select

        ' Set after the texts so that a fresh dialog never reports an earlier answer.
        m_Result = FrmDocumentSelectionResult.Unknown
    End Sub

    Private Sub Btn_SaveSelectedOnly_Click(sender As Object, e As EventArgs) Handles Btn_SaveSelectedOnly.Click
        m_Result = FrmDocumentSelectionResult.SaveSelected
        ' Hide rather than Close keeps the form object alive so m_Result can still be read. A
        ' modal ShowDialog call also returns once the form is hidden.
        Me.Hide()
    End Sub

    Private Sub Btn_SaveAll_Click(sender As Object, e As EventArgs) Handles Btn_SaveAll.Click
        m_Result = FrmDocumentSelectionResult.SaveAll
        ' Same hide-and-return path as the other buttons, with the all-documents answer.
        Me.Hide()
    End Sub

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click
        m_Result = FrmDocumentSelectionResult.Cancel
        ' Cancel is stored explicitly, which lets the caller tell a button press apart from the
        ' Unknown result left by closing the window.
        Me.Hide()
    End Sub
End Class
