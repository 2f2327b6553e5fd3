''' <summary>
''' Wraps MetroToggle1 as a labelled on/off switch, showing its state in MetroLabel1 and passing its
''' CheckedChanged event on to callers. After SetLngObj, the label text comes from the language
''' object, with "On" and "Off" as fallbacks; before that, fixed English text is used. Checked reads
''' and writes the inner toggle directly.
''' </summary>
Public Class ToggleControl
    Private mLng As Telratro.ClsLanguage = Nothing

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If MetroToggle1.Checked Then
            MetroLabel1.Text = "On"
        Else
            MetroLabel1.Text = "Off"
        End If

    End Sub

    ''' <summary>
    ''' Updates the label at once, so a language object set after construction replaces the English
    ''' text. GetText is called here without a null check.
    ''' </summary>
    Public Sub SetLngObj(ByRef obj As Telratro.ClsLanguage)
        mLng = obj

        If MetroToggle1.Checked Then
            MetroLabel1.Text = mLng.GetText("TOGGLE_ON", "On")
        Else
            MetroLabel1.Text = mLng.GetText("TOGGLE_OFF", "Off")
        End If
    End Sub

    Public Event CheckedChanged(sender As Object, e As EventArgs)
    Private Sub MetroToggle1_CheckedChanged(sender As Object, e As EventArgs) Handles MetroToggle1.CheckedChanged
        ' Until SetLngObj has run, mLng is Nothing and the fixed texts are used.
        If mLng IsNot Nothing Then
            If MetroToggle1.Checked Then
                MetroLabel1.Text = mLng.GetText("TOGGLE_ON", "On")
            Else
                MetroLabel1.Text = mLng.GetText("TOGGLE_OFF", "Off")
            End If
        Else
            If MetroToggle1.Checked Then
                MetroLabel1.Text = "On"
            Else
                MetroLabel1.Text = "Off"
            End If
        End If

        ' Raised after the label is updated, with the inner toggle passed on as the sender.
        RaiseEvent CheckedChanged(sender, e)
    End Sub

    Public Property Checked() As Boolean
        Get
            Return MetroToggle1.Checked
        End Get
        Set(ByVal value As Boolean)
            ' When this raises MetroToggle1.CheckedChanged, the handler above updates the label
            ' and raises this control's event.
            MetroToggle1.Checked = value
        End Set
    End Property
End Class
