' Refreshes parts of the autoscan ribbon user control from outside: it sets or clears a button's
' background image, rebuilds the localized resolution list while keeping the user's choice, and
' labels the current scan format. UpdateResolution takes its language object from the caller.
' SetScanFormat uses the control's m_clsLanguage field and falls back to fixed English text when
' that field is Nothing. The class also declares the events that a host can subscribe to.
Imports System.Drawing.Imaging
Imports System.Timers
Imports System.Windows.Forms

Imports System.Drawing
Imports SceyeHelper

Partial Public Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl

#Region " Events"
    Public Event ButtonClicked As ButtonClickedEventHandler
    Public Event ButtonToggleStateChanged As ButtonToggleStateChangedEventHandler
    Public Event MultiButtonToggleStateChanged As MultiButtonToggleStateChangedEventHandler
    Public Event TrackbarValueChanged As TrackbarValueChangedEventHandler
    Public Event ComboBoxSelectionChanged As ComboBoxSelectionChangedEventHandler
    Public Event AutoExportComboBoxSelectedIndexChanged As AutoExportComboBoxSelectedIndexChangedEventHandler
    Public Event ShowFilenamedialog As ShowFilenamedialogEventHandler


    Public Event UpdateLanguage As UpdateLanguageEventHandler
    Public Event TabSwitched As TabSwitchedEventHandler
    Public Event ScanmodeChanged As ScanmodeChangedEventHandler
    Public Event QueryTrashboxStats As QueryTrashboxStatsEventHandler
    Public Event QueryEasyGUI As QueryEasyGUIEventHandler
#End Region

#Region " Member Variables"
    Private WithEvents m_tmrResize As System.Windows.Forms.Timer

    'language object
#End Region

    ''' <summary>
    ''' A toggle value of 0 removes the background and 1 puts a blank 200x20 bitmap stretched over
    ''' the button. Any other value leaves the button untouched. The old image is disposed before it
    ''' is replaced, so its GDI resources are released at once rather than waiting for finalization.
    ''' </summary>
    Private Sub ToggleRibbonButton(ByRef aButton As Button, ByVal iToggleValue As Integer)
        If (iToggleValue = 0) Then
            If aButton.BackgroundImage IsNot Nothing Then aButton.BackgroundImage.Dispose()
            aButton.BackgroundImage = Nothing
        ElseIf (iToggleValue = 1) Then
            If aButton.BackgroundImage IsNot Nothing Then aButton.BackgroundImage.Dispose()
            aButton.BackgroundImage = Nothing

            aButton.BackgroundImage = New Bitmap(200, 20)
            aButton.BackgroundImageLayout = ImageLayout.Stretch


            Dim gh As Drawing.Graphics = Drawing.Graphics.FromImage(aButton.BackgroundImage)
            gh.Dispose()
        End If
    End Sub

    Public Sub UpdateResolution(ByRef LngObj As Telratro.ClsLanguage, ByVal bIsA3Cam As Boolean, ByVal bIs_S_CamType As Boolean, Optional ByVal iTwainParamValue As Integer = -1)
        ' Items.Clear resets the selection, so the index must be saved first and restored at the
        ' end.
        Dim iPrevSel As Integer = CBox_Sceye_Resolution.SelectedIndex

        CBox_Sceye_Resolution.Items.Clear()

        ' The entry whose index equals iTwainParamValue gets a trailing " *". With the default -1,
        ' no entry is marked.
        If iTwainParamValue = 0 Then
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_100_combobox_item", "Resolution: 100 dpi") & " *")
        Else
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_100_combobox_item", "Resolution: 100 dpi"))
        End If

        If iTwainParamValue = 1 Then
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_150_combobox_item", "Resolution: 150 dpi") & " *")
        Else
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_150_combobox_item", "Resolution: 150 dpi"))
        End If

        If iTwainParamValue = 2 Then
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_200_combobox_item", "Resolution: 200 dpi") & " *")
        Else
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_200_combobox_item", "Resolution: 200 dpi"))
        End If

        If iTwainParamValue = 3 Then
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_300_combobox_item", "Resolution: 300 dpi") & " *")
        Else
            CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_300_combobox_item", "Resolution: 300 dpi"))
        End If


        ' 400 dpi is offered only when the camera is neither the A3 type nor the S type, so the
        ' list then has five entries instead of four.
        If Not bIsA3Cam And Not bIs_S_CamType Then
            If iTwainParamValue = 4 Then
                CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_400_combobox_item", "Resolution: 400 dpi") & " *")
            Else
                CBox_Sceye_Resolution.Items.Add(LngObj.GetText("sceye_resolution_400_combobox_item", "Resolution: 400 dpi"))
            End If

            CBox_Sceye_Resolution.SelectedIndex = iPrevSel

        Else
            ' Without the 400 dpi entry, index 4 no longer exists, so it is clamped to 300 dpi.
            ' For example, a previous index of 4 on an A3 camera becomes 3. A previous -1 keeps
            ' the box unselected.
            If iPrevSel = 4 Then
                iPrevSel = 3
            End If
            CBox_Sceye_Resolution.SelectedIndex = iPrevSel
        End If

    End Sub


    ''' <summary>
    ''' Shows the localized prefix followed by a bracketed format name. For example, iFormat 3 with
    ''' no language object gives "scan format (A3 plus)".
    ''' </summary>
    Public Sub SetScanFormat(ByVal iFormat As Integer)
        Dim sFLang = "scan format"
        If m_clsLanguage IsNot Nothing Then
            sFLang = m_clsLanguage.GetText("sceye_sizecalibration_label", "scan format")
        End If


        Dim sF = "(A4)"
        Select Case iFormat
            Case 0
                'A4
                sF = "(A4)"
            Case 1
                'A4+
                sF = "(A4 plus)"
            Case 2
                'A3
                sF = "(A3)"
            Case 3
                'A3+
                sF = "(A3 plus)"
            ' Unknown format codes leave only the prefix, which the length test below relies on.
            Case Else
                sF = ""
        End Select

        If sF.Length > 0 Then
            Label_Sceye_SizeCalibration.Text = sFLang & " " & sF
        Else
            Label_Sceye_SizeCalibration.Text = sFLang
        End If
    End Sub


End Class
