''' <summary>
''' Collects a serial number and up to two license codes from the user, normalizes them, and passes
''' them to the owner through the CheckUlic event. The event's ByRef result selects a localized
''' message. The owner must subscribe to CheckUlic before OK is pressed; with no handler the result
''' stays -1 and a generic failure is reported. The constructor applies localized captions and
''' starts a one-shot timer that prefills the serial and sets focus once the form is showing. The
''' dialog ends with OK only after a successful registration, and Cancel or Escape end it with
''' Cancel.
''' </summary>
Public Class frmEnterLicenseManually
    ''' <summary>
    ''' Supplies every caption and message through GetText, which takes a key plus a fallback text;
    ''' it is used from the constructor onward, so it must not be Nothing.
    ''' </summary>
    Private m_clsLanguage As Telratro.ClsLanguage
    ''' <summary>
    ''' Serial passed in by the caller; it is used to prefill the text box and to build the link,
    ''' never the edited text box value.
    ''' </summary>
    Private m_iSerialNumber As Integer

    '================================================================================================================================================================
    '   events for the parent (mainform)
    '================================================================================================================================================================
    Public Event CheckUlic(ByVal iSerialNumber As Integer, ByVal strAutoscanUlic As String, ByVal strPdfPlusUlic As String, ByRef iRetVal As Integer)

    '================================================================================================================================================================
    '   eventhandlers of internal events 
    '================================================================================================================================================================
    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' -1 marks "no valid serial"; it stays -1 unless the text passes all three checks below.
        Dim iSerialNumber As Integer = -1
        Dim strAutoscanUlic As String = ""
        Dim strPdfPlusUlic As String = ""
        ' These flags record only malformed, non-empty input; an empty license box is allowed and
        ' simply yields an empty string.
        Dim autoscanUlicErrorOccured As Boolean = False
        Dim pdfplusUlicErrorOccured As Boolean = False

        ' serialnumber is 8 numbers
        If TBox_SerialNumber.Text.Length = 8 AndAlso IsNumeric(TBox_SerialNumber.Text) Then
            Dim iTry As Integer = -1
            ' IsNumeric alone would accept text such as "-1234567", which then parses to a
            ' negative value that the > 0 test further down rejects; "00000000" parses to 0 and is
            ' rejected the same way.
            If Integer.TryParse(TBox_SerialNumber.Text, iTry) Then
                iSerialNumber = iTry
            End If
        End If

        ' ulic is prefixed with "ULic", the first 3 numbers are seperated with a "-"
        If (TBox_Autoscan_Ulic.Text.Length = 9) And TBox_Autoscan_Ulic.Text.Contains("-") Then
            ' Example: "123-45678" becomes "ULic123-45678". Nine characters without a dash fall
            ' through to the error branch.
            strAutoscanUlic = "ULic" + TBox_Autoscan_Ulic.Text
        ElseIf TBox_Autoscan_Ulic.Text.Length = 8 Then
            ' Example: "12345678" is split after three characters into "ULic123-45678", the same
            ' result as the dashed form.
            strAutoscanUlic = "ULic" + TBox_Autoscan_Ulic.Text.Substring(0, 3) + "-" + TBox_Autoscan_Ulic.Text.Substring(3)
        ElseIf TBox_Autoscan_Ulic.Text.Length > 0 Then
            autoscanUlicErrorOccured = True
        End If

        ' Same normalization as the Autoscan box, applied to the PdfPlus box.
        If (TBox_PdfPlus_Ulic.Text.Length = 9) And TBox_PdfPlus_Ulic.Text.Contains("-") Then
            strPdfPlusUlic = "ULic" + TBox_PdfPlus_Ulic.Text
        ElseIf TBox_PdfPlus_Ulic.Text.Length = 8 Then
            strPdfPlusUlic = "ULic" + TBox_PdfPlus_Ulic.Text.Substring(0, 3) + "-" + TBox_PdfPlus_Ulic.Text.Substring(3)
        ElseIf TBox_PdfPlus_Ulic.Text.Length > 0 Then
            pdfplusUlicErrorOccured = True
        End If

        Dim strMessageText As String = ""
        Dim strMessageTitle As String = ""
        Dim messagebuttons As MsgBoxStyle
        Dim hideForm As Boolean = False

        ' Registration is attempted only with a positive serial and at least one non-empty
        ' license. A valid serial with both boxes empty sets no message, so nothing is shown and
        ' the dialog stays open.
        If (iSerialNumber > 0) And ((strAutoscanUlic.Length > 0) Or strPdfPlusUlic.Length > 0) Then
            ' call event for the parent (mainframe) to check the licence and enable the options
            Dim iRetVal As Integer = -1
            RaiseEvent CheckUlic(iSerialNumber, strAutoscanUlic, strPdfPlusUlic, iRetVal)
            ' The codes are 1, 2 and 3 for Autoscan, PdfPlus and both succeeding, and -2, -3 and
            ' -4 for the matching failures. Only the success codes close the dialog.
            If iRetVal = 1 Then
                strMessageText = m_clsLanguage.GetText("manuallicense_autoscan_registration_succeeded_text", "registration of autoscan succeeded")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_autoscan_registration_succeeded_title", "Success")
                messagebuttons = MsgBoxStyle.Information
                hideForm = True
            ElseIf iRetVal = 2 Then
                strMessageText = m_clsLanguage.GetText("manuallicense_pdfplus_registration_succeeded_text", "registration of pdfplus succeeded")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_pdfplus_registration_succeeded_title", "Success")
                messagebuttons = MsgBoxStyle.Information
                hideForm = True
            ElseIf iRetVal = 3 Then
                strMessageText = m_clsLanguage.GetText("manuallicense_autoscan_and_pdfplus_registration_succeeded_text", "registration of autoscan and pdfplus succeeded")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_autoscan_and_pdfplus_registration_succeeded_title", "Success")
                messagebuttons = MsgBoxStyle.Information
                hideForm = True
            ElseIf iRetVal = -2 Then
                strMessageText = m_clsLanguage.GetText("manuallicense_autoscan_registration_failed_text", "registration of autoscan failed")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_autoscan_registration_failed_title", "Error")
                messagebuttons = MsgBoxStyle.Critical
            ElseIf iRetVal = -3 Then
                strMessageText = m_clsLanguage.GetText("manuallicense_pdfplus_registration_failed_text", "registration of pdfplus failed")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_pdfplus_registration_failed_title", "Error")
                messagebuttons = MsgBoxStyle.Critical
            ElseIf iRetVal = -4 Then
                strMessageText = m_clsLanguage.GetText("manuallicense_autoscan_and_pdfplus_registration_failed_text", "registration of autoscan and pdfplus failed")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_autoscan_and_pdfplus_registration_failed_title", "Error")
                messagebuttons = MsgBoxStyle.Critical
            Else
                strMessageText = m_clsLanguage.GetText("manuallicense_registration_failed_text", "registration failed")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_registration_failed_title", "Error")
                messagebuttons = MsgBoxStyle.Critical
            End If
        Else
            ' These checks run in sequence and each overwrites the previous message, so only the
            ' last applicable error is shown. For example, an invalid serial together with a
            ' malformed PdfPlus code shows only the PdfPlus error.
            If iSerialNumber <= 0 Then
                strMessageText = m_clsLanguage.GetText("manuallicense_serialnumber_invalid_text", "serial number not valid")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_serialnumber_invalid_title", "Error")
                messagebuttons = MsgBoxStyle.Critical
            End If
            If autoscanUlicErrorOccured Then
                strMessageText = m_clsLanguage.GetText("manuallicense_autoscan_ulic_invalid_text", "autoscan ulic not valid")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_autoscan_ulic_invalid_title", "Error")
                messagebuttons = MsgBoxStyle.Critical
            End If
            If pdfplusUlicErrorOccured Then
                strMessageText = m_clsLanguage.GetText("manuallicense_pdfplus_ulic_invalid_text", "pdfplus ulic not valid")
                strMessageTitle = m_clsLanguage.GetText("manuallicense_pdfplus_ulic_invalid_title", "Error")
                messagebuttons = MsgBoxStyle.Critical
            End If
        End If

        ' messagebuttons is assigned only alongside a message, so the box is shown only when one
        ' of the branches above set text.
        If strMessageText.Length > 0 Then
            MsgBox(strMessageText, messagebuttons, strMessageTitle)
        End If

        If hideForm Then
            ' Ending the modal dialog rather than closing it keeps the instance alive for the caller
            ' (under Mono, Hide leaves the main window disabled). It ends only after a successful
            ' registration, so failed input can be corrected and retried.
            DialogResult = DialogResult.OK
        End If
    End Sub
    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        ' Setting DialogResult ends the modal dialog and returns Cancel to the caller of
        ' ShowDialog.
        DialogResult = DialogResult.Cancel
    End Sub

    '================================================================================================================================================================
    '   Form Constructor
    '================================================================================================================================================================
    Public Sub New(ByRef aLanguage As Telratro.ClsLanguage, ByVal iSerialNumber As Integer)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        '  language handling  ........................................
        m_clsLanguage = aLanguage
        ' Stored here because the timer handler and the link handler read it after construction.
        m_iSerialNumber = iSerialNumber

        InitDialog()
        ' In Settimer, because of focus-problems, when used with UCC (focus goes not to the first control after showing the dialog)
        Dim timerPostInit As New Timer
        ' The handler fires once, 200 ms after the timer starts, by which time the form is
        ' normally visible.
        timerPostInit.Interval = 200
        AddHandler timerPostInit.Tick, AddressOf handle_tmr_post_init
        timerPostInit.Enabled = True
    End Sub
    Private Sub handle_tmr_post_init(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tmr As Windows.Forms.Timer = sender
        ' Stopping the timer on the first tick keeps it from resetting the focus every 200 ms
        ' while the user types.
        tmr.Enabled = False
        ' With a known serial, the box is prefilled and focus goes straight to the first license
        ' box; otherwise the user starts with the serial.
        If m_iSerialNumber > 0 Then
            TBox_SerialNumber.Text = m_iSerialNumber
            TBox_Autoscan_Ulic.Focus()
        Else
            TBox_SerialNumber.Focus()
        End If

    End Sub

    '================================================================================================================================================================
    '   form functions
    '================================================================================================================================================================

    Private Sub InitDialog()
        ' Only the title, description, serial label and buttons are localized here; the license
        ' labels are left as set in the designer.
        With m_clsLanguage
            ' Dialogtitle
            Me.Text = .GetText("manuallicense_title", "Enter license information manually")
            ' H user dialog
            Label_Description.Text = .GetText("manuallicense_description_text", "http://www.device-portal.example/extras/device-information to get your licence information or click on the link")

            Label_Serialnumber.Text = .GetText("manuallicense_serialnumber_label", "serial number")
            Btn_OK.Text = .GetText("manuallicense_ok_button", "OK")
            Btn_Cancel.Text = .GetText("manuallicense_cancel_button", "Cancel")
        End With
    End Sub

    Private Sub frmEnterLicenseManually_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Mirrors the Cancel button, so Escape closes the dialog without attempting registration.
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the page in the system's default handler, with the constructor serial appended as
        ' a query value; if no serial was passed in, the value sent is 0 or whatever the caller
        ' supplied.
        System.Diagnostics.Process.Start("http://www.device-portal.example/extras/device-information?serial=" + m_iSerialNumber.ToString())
    End Sub
End Class
