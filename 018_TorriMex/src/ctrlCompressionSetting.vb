''' <summary>
''' A settings control for choosing one of three compression options: JPG with a level from 1 to 10
''' taken from the trackbar, LZW, or FAXG4. It reports the choice as a string through
''' SettingSelected. SetValue takes such a string back into the trackbar and radio buttons. Each
''' radio handler unchecks the other two buttons and reports the new choice, and scrolling the
''' trackbar reports the current choice again.
''' </summary>
Public Class ctrlCompressionSetting
    Public Event SettingSelected(ByVal strValue As String)

    Public Sub New()
        ' Placeholder texts are all non-empty, so all three option rows stay visible.
        Me.New("Title", "RadioButton1", "RadioButton2", "RadioButton3")
    End Sub

    Public Sub New(ByVal strTitle As String, ByVal strRadioButton1 As String, ByVal strRadioButton2 As String, _
                   ByVal strRadioButton3 As String)

        ' Dieser Aufruf ist erforderlich für den Designer.
        InitializeComponent()

        SetText(strTitle, strRadioButton1, strRadioButton2, strRadioButton3)
        TrackBar1.Minimum = 1
        ' The range 1 to 10 matches the levels JPG1 through JPG10 that SetValue and
        ' NotifySettingSelected use.
        TrackBar1.Maximum = 10
        TrackBar1.Value = 5

    End Sub

    Public Sub SetText(ByVal strTitle As String, ByVal strRadioButton1 As String, ByVal strRadioButton2 As String, _
                       ByVal strRadioButton3 As String)
        Label_Title.Text = strTitle

        ' An empty label collapses row 2 to zero height instead of setting the text. Rows 3 and 4
        ' are handled the same way below. A Nothing argument would throw on Length.
        If strRadioButton1.Length = 0 Then
            TableLayoutPanel1.RowStyles(2).Height = 0
        Else
            RadioButton1.Text = strRadioButton1
        End If

        If strRadioButton2.Length = 0 Then
            TableLayoutPanel1.RowStyles(3).Height = 0
        Else
            RadioButton2.Text = strRadioButton2
        End If

        If strRadioButton3.Length = 0 Then
            TableLayoutPanel1.RowStyles(4).Height = 0
        Else
            RadioButton3.Text = strRadioButton3
        End If
    End Sub

    Public Sub SetTrackbarValue(iTrackBarValue As Integer)
        ' TrackBar throws ArgumentOutOfRangeException outside 1 to 10. Setting Value in code
        ' raises no Scroll, so no event follows.
        TrackBar1.Value = iTrackBarValue
    End Sub

    Public Sub SetValue(ByVal strValue As String)
        ' For example, "JPG7" sets the trackbar to 7 and checks RadioButton1. Unknown strings
        ' change nothing. An event is raised only if a button changes from unchecked to checked,
        ' so going from JPG3 to JPG7 raises none.
        Select Case strValue
            Case "JPG1"
                TrackBar1.Value = 1
                RadioButton1.Checked = True
            Case "JPG2"
                TrackBar1.Value = 2
                RadioButton1.Checked = True
            Case "JPG3"
                TrackBar1.Value = 3
                RadioButton1.Checked = True
            Case "JPG4"
                TrackBar1.Value = 4
                RadioButton1.Checked = True
            Case "JPG5"
                TrackBar1.Value = 5
                RadioButton1.Checked = True
            Case "JPG6"
                TrackBar1.Value = 6
                RadioButton1.Checked = True
            Case "JPG7"
                TrackBar1.Value = 7
                RadioButton1.Checked = True
            Case "JPG8"
                TrackBar1.Value = 8
                RadioButton1.Checked = True
            Case "JPG9"
                TrackBar1.Value = 9
                RadioButton1.Checked = True
            Case "JPG10"
                TrackBar1.Value = 10
                RadioButton1.Checked = True
            Case "LZW"
                RadioButton2.Checked = True
            Case "FAXG4"
                RadioButton3.Checked = True
        End Select
    End Sub

    Public Sub NotifySettingSelected()
        ' Checked in order 1, 2, 3. With RadioButton1 checked and trackbar 4, this raises "JPG4".
        ' With no button checked, nothing is raised.
        If RadioButton1.Checked Then
            RaiseEvent SettingSelected("JPG" & TrackBar1.Value)
        Else
            If RadioButton2.Checked Then
                RaiseEvent SettingSelected("LZW")
            Else
                If RadioButton3.Checked Then
                    RaiseEvent SettingSelected("FAXG4")
                End If
            End If
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        ' Only the change to checked reports. Unchecking the other buttons runs their handlers,
        ' but those exit early, so one selection raises one event.
        If RadioButton1.Checked Then
            RadioButton2.Checked = False
            RadioButton3.Checked = False

            NotifySettingSelected()
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            RadioButton1.Checked = False
            RadioButton3.Checked = False

            NotifySettingSelected()
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            RadioButton1.Checked = False
            RadioButton2.Checked = False

            NotifySettingSelected()
        End If
    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        ' This also runs while LZW or FAXG4 is chosen, and then reports that setting unchanged.
        NotifySettingSelected()
    End Sub
End Class
