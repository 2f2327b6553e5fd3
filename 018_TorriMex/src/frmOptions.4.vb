' The options form's event handlers copy each control change into m_NewOptions, mostly as 0/1
' flags, raw trackbar values, selection indexes or strings, and most of them do so only once
' m_bInitCompleted is True. A few changes go elsewhere. The mail client choice is written at once
' through m_toolboxhelper. The brightness boost, the barcode switch and the license-control events
' are passed to listeners as this form's own events. NotifySceye and UpdateTranslation push
' outside data into the embedded license control and the ambient combo box, and two helpers map
' between seconds and a piecewise trackbar scale.
Imports TorriMex.Telratro

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' These are the signatures of the events this form raises; the license, reference-image and
    ''' lens-correction ones match the events of m_ctrlSceyeLicense, so those can be relayed
    ''' unchanged.
    ''' </summary>
    Public Delegate Sub BoostChangedEventHandler(iBoostValue As Integer)
    Public Delegate Sub FormCloseRequestEventHandler(iCommand As Integer)
    Public Delegate Sub LicenseCheckedEventHandler(strSerialNumber As String, iCheckState As Integer)
    Public Delegate Sub RefImageCheckedEventHandler(strSerialNumber As String, iCheckState As Integer)
    Public Delegate Sub ReloadLensCorrectionFileEventHandler()
    Public Delegate Sub SetBarcodeEnabledEventHandler(bEnabled As Boolean)

    ''' <summary>
    ''' Maps seconds onto a trackbar scale with four step sizes: 1 s up to 60, 5 s up to 120, 10 s
    ''' up to 300, then 60 s. The / operator divides as Double and the result is rounded when it is
    ''' converted to Integer, so 63 s gives 60 + 0.6 = 60.6, which is stored as 61.
    ''' </summary>
    Private Function ConvertSecondsToTrackbarValue(iSeconds As Integer) As Integer
        Dim iValue As Integer = -1
        If iSeconds >= 0 And iSeconds <= 60 Then
            iValue = iSeconds ' 0-60 Sekunden
        ElseIf iSeconds > 60 And iSeconds <= 120 Then
            ' Example: 90 s gives 60 + 30 / 5 = 66.
            iValue = 60 + ((iSeconds - 60) / 5) ' 61-120 Sekunden
        ElseIf iSeconds > 120 And iSeconds <= (120 + (3 * 60)) Then
            ' Example: 150 s gives 72 + 30 / 10 = 75; 72 is where the 5-second band ends (60 + 60
            ' / 5).
            iValue = 72 + ((iSeconds - 120) / 10)  ' 2-5 Minuten
        Else
            ' Example: 600 s gives 90 + 300 / 60 = 95; 90 is where the 10-second band ends (72 +
            ' 180 / 10).
            iValue = 90 + ((iSeconds - 300) / 60) ' 5-n Minuten
        End If
        Return iValue
    End Function

    ''' <summary>
    ''' This is the inverse of ConvertSecondsToTrackbarValue: 66 gives 90 s, 75 gives 150 s and 95
    ''' gives 600 s. Only seconds that fall on a band's step survive a round trip, so 63 s becomes
    ''' 61 and comes back as 65 s.
    ''' </summary>
    Private Function ConvertTrackbarValueToSeconds(iTrackbarValue As Integer) As Integer
        ' The result stays 0 for a negative trackbar value, since none of the four ranges matches.
        Dim iSeconds As Integer = 0
        ' The four ranges do not overlap, so at most one assignment runs even though the Ifs are
        ' not chained.
        If iTrackbarValue >= 0 And iTrackbarValue <= 60 Then iSeconds = iTrackbarValue ' 0-60 Sekunden
        If iTrackbarValue > 60 And iTrackbarValue <= (60 + 12) Then iSeconds = 60 + ((iTrackbarValue - 60) * 5) ' 61-120 Sekunden
        If iTrackbarValue > (60 + 12) And iTrackbarValue <= ((60 + 12) + 18) Then iSeconds = 120 + ((iTrackbarValue - 72) * 10)  ' 2-5 Minuten
        If iTrackbarValue > ((60 + 12) + 18) Then iSeconds = 300 + ((iTrackbarValue - 90) * 60) ' 5-n Minuten
        Return iSeconds
    End Function

#Region "Page Edit/Print Settings"

    ''' <summary>
    ''' Auto snapshot settings
    ''' </summary>
    Private Sub ScanSettings_TBar_AutoSnapshotDelay_Scroll(sender As Object, e As EventArgs) Handles ScanSettings_TBar_AutoSnapshotDelay.Scroll
        ' Changes that arrive while m_bInitCompleted is False are dropped and leave m_NewOptions
        ' untouched; the same guard recurs in most of the handlers below.
        If m_bInitCompleted Then
            ' The raw trackbar position is stored, not converted to seconds.
            m_NewOptions.AutoSnapshotDelay = ScanSettings_TBar_AutoSnapshotDelay.Value
            ' The translated text is looked up by key with an English fallback, and its %0
            ' placeholder is replaced by the trackbar value.
            ScanSettings_AutoSnapshotDelay_CurrentValue_Label.Text = Me.m_Language.GetText("options_scansettings_autosnapshotdelay_currentvalue_label", "Current value: %0").Replace("%0", ScanSettings_TBar_AutoSnapshotDelay.Value)
        End If
    End Sub

    ''' <summary>
    ''' Always display A4 page
    ''' </summary>
    Private Sub ScanSettings_CheckBox_AlwaysA4_CheckedChanged(sender As Object, e As EventArgs) Handles ScanSettings_CheckBox_AlwaysA4.CheckedChanged
        If (m_bInitCompleted) Then
            If ScanSettings_CheckBox_AlwaysA4.Checked = True Then
                ' Check boxes are stored as Integer flags, 1 for checked and 0 for unchecked, and
                ' the check-box handlers below follow the same pattern.
                m_NewOptions.AlwaysA4 = 1
            Else
                m_NewOptions.AlwaysA4 = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Auto white balance
    ''' </summary>
    Private Sub ScanSettings_CheckBox_AutoWhiteBalance_CheckedChanged(sender As Object, e As EventArgs) Handles ScanSettings_CheckBox_AutoWhiteBalance.CheckedChanged
        If (m_bInitCompleted) Then
            If ScanSettings_CheckBox_AutoWhiteBalance.Checked = True Then
                m_NewOptions.AutoWhiteBalance = 1
            Else
                m_NewOptions.AutoWhiteBalance = 0
            End If
        End If
    End Sub
    'ScanSettings_CheckBox_ScanSound
    Private Sub ScanSettings_CheckBox_ScanSound_CheckedChanged(sender As Object, e As EventArgs) Handles ScanSettings_CheckBox_ScanSound.CheckedChanged
        If (m_bInitCompleted) Then
            If ScanSettings_CheckBox_ScanSound.Checked = True Then
                m_NewOptions.ScanSound = 1
            Else
                m_NewOptions.ScanSound = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' These selection and compression handlers have no m_bInitCompleted guard, so every
    ''' SettingSelected event, whenever it is raised, is written to m_NewOptions as given.
    ''' </summary>
    Private Sub CtrlMultiSelection1_SettingSelected(iSelection As Integer) Handles CtrlMultiSelection1.SettingSelected
        m_NewOptions.MoveToTrashboxOnExport = iSelection
    End Sub

    Private Sub CtrlMultiSelection2_SettingSelected(iSelection As Integer) Handles CtrlMultiSelection2.SettingSelected
        m_NewOptions.MoveToTrashboxOnMail = iSelection
    End Sub

    Private Sub CtrlMultiSelection3_SettingSelected(iSelection As Integer) Handles CtrlMultiSelection3.SettingSelected
        m_NewOptions.MoveToTrashboxOnTwain = iSelection
    End Sub

    Private Sub CtrlCompressionSetting1_SettingSelected(strValue As String) Handles CtrlCompressionSetting1.SettingSelected
        m_NewOptions.ColorCompression = strValue
    End Sub

    Private Sub CtrlCompressionSetting2_SettingSelected(strValue As String) Handles CtrlCompressionSetting2.SettingSelected
        m_NewOptions.GreyscaleCompression = strValue
    End Sub

    Private Sub CtrlCompressionSetting3_SettingSelected(strValue As String) Handles CtrlCompressionSetting3.SettingSelected
        m_NewOptions.BlackWhiteCompression = strValue
    End Sub

    ''' <summary>
    ''' Notify the Sceye License user control
    ''' </summary>
    ''' <param name="aSceyeDataObject"></param>
    Public Sub NotifySceye(ByVal aSceyeDataObject As clsSceyeDataObject)
        ' The license control may be Nothing; the ambient selection below is updated either way.
        ' aSceyeDataObject itself must not be Nothing.
        If m_ctrlSceyeLicense IsNot Nothing Then
            m_ctrlSceyeLicense.NotifySceye(aSceyeDataObject)
        End If
        ' Each of the values 0 to 3 selects the item with the same index, and any other value
        ' falls back to item 0. If the index changes, the combo box raises SelectedValueChanged,
        ' so after initialisation the value also lands in m_NewOptions.AmbientOption.
        If aSceyeDataObject.AmbientOption = 0 Then
            Me.CBox_AmbientOption.SelectedIndex = 0
        ElseIf aSceyeDataObject.AmbientOption = 1 Then
            Me.CBox_AmbientOption.SelectedIndex = 1
        ElseIf aSceyeDataObject.AmbientOption = 2 Then
            Me.CBox_AmbientOption.SelectedIndex = 2
        ElseIf aSceyeDataObject.AmbientOption = 3 Then
            Me.CBox_AmbientOption.SelectedIndex = 3
        Else
            Me.CBox_AmbientOption.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Only the license control is retranslated here, and LngObj is passed on as received.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As ClsLanguage)
        If m_ctrlSceyeLicense IsNot Nothing Then
            m_ctrlSceyeLicense.UpdateTranslation(LngObj)
        End If
    End Sub

    ''' <summary>
    ''' The three license-control events are re-raised with the same arguments, so callers subscribe
    ''' to the form instead of to the embedded control.
    ''' </summary>
    Private Sub m_ctrlSceyeLicense_LicenseChecked(strSerialNumber As String, iCheckState As Integer) Handles m_ctrlSceyeLicense.LicenseChecked
        RaiseEvent LicenseChecked(strSerialNumber, iCheckState)
    End Sub

    Private Sub m_ctrlSceyeLicense_RefImageChecked(strSerialNumber As String, iCheckState As Integer) Handles m_ctrlSceyeLicense.RefImageChecked
        RaiseEvent RefImageChecked(strSerialNumber, iCheckState)
    End Sub

    Private Sub m_ctrlSceyeLicense_ReloadLensCorrectionFile() Handles m_ctrlSceyeLicense.ReloadLensCorrectionFile
        RaiseEvent ReloadLensCorrectionFile()
    End Sub
    ''' <summary>
    ''' Save export delay to options
    ''' </summary>
    Private Sub ScanSettings_TBar_AutoExportDelay_Scroll(sender As Object, e As EventArgs) Handles ScanSettings_TBar_AutoExportDelay.Scroll
        If m_bInitCompleted Then
            ' Like the snapshot delay, the raw trackbar position is stored and shown.
            m_NewOptions.AutoExportDelay = ScanSettings_TBar_AutoExportDelay.Value
            ScanSettings_AutoExportDelay_CurrentValue_Label.Text = Me.m_Language.GetText("options_scansettings_autoexportdelay_currentvalue_label", "Current value: %0").Replace("%0", ScanSettings_TBar_AutoExportDelay.Value)
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button_Configure_Barcode.Click
        ' The tool is looked up in the application's own folder, and if the file is missing the
        ' click does nothing.
        Dim exe_path As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "SceyeBarcodeConfiguration.exe")

        If System.IO.File.Exists(exe_path) Then
            Process.Start(exe_path)
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_Enable_Barcodes.CheckedChanged
        ' This is not guarded by m_bInitCompleted and not kept in m_NewOptions: every change of
        ' the check box, including one made in code, is raised to listeners at once.
        RaiseEvent SetBarcodeEnabled(CBox_Enable_Barcodes.Checked)
    End Sub

    Private Sub RButton_GeneralSettings_MailClient_MAPI_CheckedChanged(sender As Object, e As EventArgs) Handles RButton_GeneralSettings_MailClient_MAPI.CheckedChanged
        ' This is written straight to the toolbox settings rather than to m_NewOptions. Both radio
        ' buttons raise CheckedChanged when the choice moves, and only the one becoming checked
        ' writes.
        If m_bInitCompleted Then
            If RButton_GeneralSettings_MailClient_MAPI.Checked Then
                m_toolboxhelper.SetSetting("MailClient", "MAPI")
            End If
        End If
    End Sub

    Private Sub RButton_GeneralSettings_MailClient_Outlook_CheckedChanged(sender As Object, e As EventArgs) Handles RButton_GeneralSettings_MailClient_Outlook.CheckedChanged
        If m_bInitCompleted Then
            If RButton_GeneralSettings_MailClient_Outlook.Checked Then
                m_toolboxhelper.SetSetting("MailClient", "Outlook")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The attachment format joins the radio choice and the zip box into one of four values, and
    ''' all three handlers rebuild it from the current control states. Example: pdf checked with zip
    ''' checked gives zip_pdf.
    ''' </summary>
    Private Sub RButton_MailAttachment_tif_CheckedChanged(sender As Object, e As EventArgs) Handles RButton_MailAttachment_tif.CheckedChanged
        If m_bInitCompleted Then
            If RButton_MailAttachment_tif.Checked Then
                If CBox_MailAttachment_zip.Checked = False Then
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.tif
                Else
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.zip_tif
                End If
            End If

        End If
    End Sub

    Private Sub RButton_MailAttachment_pdf_CheckedChanged(sender As Object, e As EventArgs) Handles RButton_MailAttachment_pdf.CheckedChanged
        If m_bInitCompleted Then
            If RButton_MailAttachment_pdf.Checked Then
                If CBox_MailAttachment_zip.Checked = False Then
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.pdf
                Else
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.zip_pdf
                End If
            End If
        End If
    End Sub
    Private Sub CBox_MailAttachment_zip_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_MailAttachment_zip.CheckedChanged
        If m_bInitCompleted Then
            ' With neither radio button checked, the unzipped case falls back to tif but the
            ' zipped case falls back to zip_pdf.
            If CBox_MailAttachment_zip.Checked = False Then
                If RButton_MailAttachment_pdf.Checked Then
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.pdf
                Else
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.tif
                End If
            Else
                If RButton_MailAttachment_tif.Checked Then
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.zip_tif
                Else
                    m_NewOptions.MailAttachmentFileFormat = clsOptions.eMailAttachmentFormat.zip_pdf
                End If
            End If
        End If
    End Sub
    Private Sub ScanSettings_TBar_BrightnessBoost_Scroll(sender As Object, e As EventArgs) Handles ScanSettings_TBar_BrightnessBoost.Scroll
        If m_bInitCompleted Then
            m_NewOptions.BrightnessBoost = ScanSettings_TBar_BrightnessBoost.Value
            ScanSettings_BrightnessBoost_CurrentValue_Label.Text = Me.m_Language.GetText("options_scansettings_brightnessboost_currentvalue_label", "Current value: %0").Replace("%0", ScanSettings_TBar_BrightnessBoost.Value)
            ' Unlike the other trackbars, each scroll step is also raised as BoostChanged, so
            ' listeners receive every value as the thumb moves, not only a stored option.
            RaiseEvent BoostChanged(ScanSettings_TBar_BrightnessBoost.Value)
        End If
    End Sub
    Private Sub ScanSettings_CheckBox_SinglePageDocuments_CheckedChanged(sender As Object, e As EventArgs) Handles ScanSettings_CheckBox_SinglePageDocuments.CheckedChanged
        If m_bInitCompleted Then
            If ScanSettings_CheckBox_SinglePageDocuments.Checked = True Then
                m_NewOptions.SinglePageDocuments = 1
            Else
                m_NewOptions.SinglePageDocuments = 0
            End If
        End If
    End Sub
    Private Sub ScanSettings_Checkbox_ExportMode_CheckedChanged(sender As Object, e As EventArgs) Handles ScanSettings_Checkbox_ExportMode.CheckedChanged
        If (m_bInitCompleted) Then
            If ScanSettings_Checkbox_ExportMode.Checked = True Then
                m_NewOptions.ExpertMode = 1
            Else
                m_NewOptions.ExpertMode = 0
            End If
        End If
    End Sub
    Private Sub ScanSettings_Checkbox_OptimizedWhite_CheckedChanged(sender As Object, e As EventArgs) Handles ScanSettings_Checkbox_OptimizedWhite.CheckedChanged
        If (m_bInitCompleted) Then
            If ScanSettings_Checkbox_OptimizedWhite.Checked = True Then
                m_NewOptions.OptimizedWhite = 1
            Else
                m_NewOptions.OptimizedWhite = 0
            End If
        End If
    End Sub
    'Multiple document support 
    Private Sub CBox_DocsAndPages_MultiDocumentSupport_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_DocsAndPages_MultiDocumentSupport.CheckedChanged
        If (m_bInitCompleted) Then
            If CBox_DocsAndPages_MultiDocumentSupport.Checked = True Then
                m_NewOptions.TwainMultiDocumentSupport = 1
            Else
                m_NewOptions.TwainMultiDocumentSupport = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' There is no m_bInitCompleted check, so the label and
    ''' m_NewOptions.AutistaTwainTransferLimitValue follow every scroll.
    ''' </summary>
    Private Sub TBar_AutistaTwainCapacity_Scroll(sender As Object, e As EventArgs) Handles TBar_AutistaTwainCapacity.Scroll
        lbl_AutistaTwainWarningLevel.Text = TBar_AutistaTwainCapacity.Value.ToString
        m_NewOptions.AutistaTwainTransferLimitValue = TBar_AutistaTwainCapacity.Value

    End Sub

    Private Sub UpdateSessionTimeLabel()
        Dim iTotalMinutes As Integer = TBar_AutistaTwainSessionTime.Value
        ' The trackbar value is treated as total minutes: integer division gives the hours and the
        ' remainder gives the minutes, so 135 gives 2 and 15, shown as 02:15. PadLeft only pads,
        ' so 100 hours or more print three digits.
        Dim iHoursPart As Integer = iTotalMinutes \ 60
        Dim iMinutesPart As Integer = (iTotalMinutes - (iHoursPart * 60))

        Dim StringHours = iHoursPart.ToString.PadLeft(2, "0"c)
        Dim StringMinutes = iMinutesPart.ToString.PadLeft(2, "0"c)

        lbl_AutistaTwainSessionTime.Text = StringHours & ":" & StringMinutes & " Minuten"
    End Sub

    Private Sub TBar_AutistaTwainSessionTime_Scroll(sender As Object, e As EventArgs) Handles TBar_AutistaTwainSessionTime.Scroll
        If m_bInitCompleted Then
            UpdateSessionTimeLabel()
            ' The raw trackbar value is stored unchanged.
            m_NewOptions.AutistaTwainSessionTimeLimitSeconds = TBar_AutistaTwainSessionTime.Value
        End If
    End Sub

    Private Sub CBox_AutistaTwainCapacityEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_AutistaTwainCapacityEnabled.CheckedChanged
        If m_bInitCompleted Then
            If CBox_AutistaTwainCapacityEnabled.Checked Then
                m_NewOptions.AutistaTwainTransferLimitEnabled = 1
            Else
                m_NewOptions.AutistaTwainTransferLimitEnabled = 0
            End If

            ' The warning box is only enabled or disabled; its Checked state, and so
            ' AutistaTwainTransferLimitWarnMessageEnabled, keeps its last value while the limit is
            ' off.
            CBox_AutistaTwainCapacityShowWarnMessage.Enabled = CBox_AutistaTwainCapacityEnabled.Checked
        End If
    End Sub

    Private Sub CBox_AutistaTwainCapacityShowWarnMessage_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_AutistaTwainCapacityShowWarnMessage.CheckedChanged
        If m_bInitCompleted Then
            If CBox_AutistaTwainCapacityShowWarnMessage.Checked Then
                m_NewOptions.AutistaTwainTransferLimitWarnMessageEnabled = 1
            Else
                m_NewOptions.AutistaTwainTransferLimitWarnMessageEnabled = 0
            End If
        End If
    End Sub

    Private Sub CBox_AutistaTwainSessionTimeEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_AutistaTwainSessionTimeEnabled.CheckedChanged
        If m_bInitCompleted Then
            If CBox_AutistaTwainSessionTimeEnabled.Checked Then
                m_NewOptions.AutistaTwainSessionTimeEnabled = 1
            Else
                m_NewOptions.AutistaTwainSessionTimeEnabled = 0
            End If
        End If
    End Sub
    Private Sub CBox_TWAINParameterPriority_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_TWAINParameterPriority.CheckedChanged
        ' There is no m_bInitCompleted guard here, so this flag is written even when the check box
        ' is set before initialisation completes.
        If Me.CBox_TWAINParameterPriority.Checked Then
            m_NewOptions.TwainParameterPriority = 1
        Else
            m_NewOptions.TwainParameterPriority = 0
        End If
    End Sub

    Private Sub frmOptions_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+Alt+X toggles whether CtrlMultiSelection3, which sets MoveToTrashboxOnTwain,
        ' accepts input, but only when an AUTISTA_INSTALLATION file is in the application folder;
        ' the stored value itself is not changed.
        If e.KeyCode = Keys.X And e.Control And e.Alt Then
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
                Me.CtrlMultiSelection3.Enabled = Not Me.CtrlMultiSelection3.Enabled
            End If
        End If
    End Sub

    Private Sub CBox_AmbientOption_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBox_AmbientOption.SelectedValueChanged
        If m_bInitCompleted Then
            ' The index is stored as is, so the item order must match the values 0 to 3 that
            ' NotifySceye maps. With nothing selected the index is -1.
            m_NewOptions.AmbientOption = Me.CBox_AmbientOption.SelectedIndex
        End If
    End Sub

#End Region

End Class
