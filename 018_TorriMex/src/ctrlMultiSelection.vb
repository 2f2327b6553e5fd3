''' <summary>
''' A three-option selector made of a title label and three radio buttons, which keeps the chosen
''' index (0, 1 or 2) in Result and reports it through SettingSelected. Both constructors set the
''' captions and check the first button, so Result starts at 0. Programmatic calls to SetSelection
''' and user clicks both end in the CheckedChanged handlers. Those handlers uncheck the other two
''' buttons, store the index and raise the event, so Result tracks whichever button became checked
''' last. SetSelection ignores any index outside 0 to 2, and selecting the button that is already
''' checked raises no event.
''' </summary>
Public Class ctrlMultiSelection
    Public Event SettingSelected(ByVal iSelection As Integer)
    Private m_Result As Integer
    Public ReadOnly Property Result() As Integer
        Get
            Return m_Result
        End Get
    End Property
    Public Sub New()
        MyClass.New("Title", "Option1", "Option2", "Option3")
    End Sub
    Public Sub SetText(ByVal strTitle As String, ByVal strRadioButton1 As String, ByVal strRadioButton2 As String, ByVal strRadioButton3 As String)
        Label_Title.Text = strTitle
        RadioButton1.Text = strRadioButton1
        RadioButton2.Text = strRadioButton2
        RadioButton3.Text = strRadioButton3
    End Sub
    Public Sub SetSelection(ByVal iSelection As Integer)
        Select Case iSelection
            Case 0
                RadioButton1.Checked = True
            Case 1
                RadioButton2.Checked = True
            Case 2
                RadioButton3.Checked = True
        End Select
    End Sub
    Public Sub New(ByVal strTitle As String, ByVal strRadioButton1 As String, ByVal strRadioButton2 As String, ByVal strRadioButton3 As String)
        MyBase.New()
        Me.InitializeComponent()
        SetText(strTitle, strRadioButton1, strRadioButton2, strRadioButton3)
        m_Result = 0
        RadioButton1.Checked = True
    End Sub
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            RadioButton2.Checked = False
            RadioButton3.Checked = False
            m_Result = 0
            RaiseEvent SettingSelected(0)
        End If
    End Sub
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            RadioButton1.Checked = False
            RadioButton3.Checked = False
            m_Result = 1
            RaiseEvent SettingSelected(1)
        End If
    End Sub
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            m_Result = 2
            RaiseEvent SettingSelected(2)
        End If
    End Sub
End Class
