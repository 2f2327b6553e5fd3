''' <summary>
''' Lets the user edit a manual white balance setting (on/off, red, green, blue) plus brightness,
''' saturation and gamma, and reports each change to the owner through ValuesChanged. SetValues
''' loads the caller's values while m_bLockEvent is set, so loading raises nothing, and on its first
''' call attaches FireEvent to the checkbox and all six trackbars. FireEvent sends the enabled state
''' as 1 or 0 with the current slider positions. Before SetValues has run, only checkbox changes and
''' the reset-all button raise the event.
''' </summary>
Public Class frmManualWhiteBalance
    Public Event ValuesChanged(iEnabled As Integer, iRed As Integer, iGreen As Integer, iBlue As Integer, iBrightness As Integer, iSaturation As Integer, iGamma As Integer)

    ''' <summary>
    ''' While True, FireEvent raises nothing, so bulk updates don't report each control separately.
    ''' </summary>
    Private m_bLockEvent As Boolean
    ''' <summary>
    ''' Set once SetValues has attached the handlers, so later calls don't attach duplicates that
    ''' would raise ValuesChanged more than once per change.
    ''' </summary>
    Private m_bHandlersAdded As Boolean

    Public Sub New()
        InitializeComponent()
        m_bLockEvent = False
    End Sub

    Public Sub SetValues(iEnabled As Integer, iRed As Integer, iGreen As Integer, iBlue As Integer, iBrightness As Integer, iSaturation As Integer, iGamma As Integer)
        m_bLockEvent = True
        If iEnabled > 0 Then
            Me.CheckBox1.Checked = True
        Else
            Me.CheckBox1.Checked = False
        End If

        ' Each input is clamped to 0..200 before assignment, e.g. 250 becomes 200 and -5 becomes
        ' 0.
        Me.TBar_Red.Value = Math.Max(0, Math.Min(200, iRed))
        Me.TBar_Green.Value = Math.Max(0, Math.Min(200, iGreen))
        Me.TBar_Blue.Value = Math.Max(0, Math.Min(200, iBlue))

        Me.TBar_Brightness.Value = Math.Max(0, Math.Min(200, iBrightness))
        Me.TBar_Saturation.Value = Math.Max(0, Math.Min(200, iSaturation))
        Me.TBar_Gamma.Value = Math.Max(0, Math.Min(200, iGamma))

        ' The lock is released before the handlers are attached, and SetValues itself raises no
        ' event.
        m_bLockEvent = False
        If Not m_bHandlersAdded Then
        AddHandler Me.CheckBox1.CheckedChanged, AddressOf Me.FireEvent
        AddHandler Me.TBar_Red.ValueChanged, AddressOf Me.FireEvent
        AddHandler Me.TBar_Green.ValueChanged, AddressOf Me.FireEvent
        AddHandler Me.TBar_Blue.ValueChanged, AddressOf Me.FireEvent
        AddHandler Me.TBar_Brightness.ValueChanged, AddressOf Me.FireEvent
        AddHandler Me.TBar_Saturation.ValueChanged, AddressOf Me.FireEvent
        AddHandler Me.TBar_Gamma.ValueChanged, AddressOf Me.FireEvent
            m_bHandlersAdded = True
        End If
    End Sub

    Public Sub FireEvent(sender As Object, e As EventArgs)
        If Not m_bLockEvent Then
            If Me.CheckBox1.Checked Then
                RaiseEvent ValuesChanged(1, TBar_Red.Value, TBar_Green.Value, TBar_Blue.Value, TBar_Brightness.Value, TBar_Saturation.Value, TBar_Gamma.Value)
            Else
                RaiseEvent ValuesChanged(0, TBar_Red.Value, TBar_Green.Value, TBar_Blue.Value, TBar_Brightness.Value, TBar_Saturation.Value, TBar_Gamma.Value)
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Locking makes the six resets to 100 produce one event, raised explicitly below.
        m_bLockEvent = True
        Me.TBar_Red.Value = 100
        Me.TBar_Green.Value = 100
        Me.TBar_Blue.Value = 100
        Me.TBar_Brightness.Value = 100
        Me.TBar_Saturation.Value = 100
        Me.TBar_Gamma.Value = 100
        m_bLockEvent = False
        FireEvent(Nothing, EventArgs.Empty)
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Once SetValues has attached FireEvent to CheckedChanged, calling it here as well would
        ' raise the event twice.
        If Not m_bLockEvent AndAlso Not m_bHandlersAdded Then
            FireEvent(Nothing, EventArgs.Empty)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' This raises ValuesChanged only after SetValues has attached FireEvent to the trackbar.
        TBar_Red.Value = 100
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TBar_Green.Value = 100
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        TBar_Blue.Value = 100
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        TBar_Brightness.Value = 100
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        TBar_Saturation.Value = 100
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        TBar_Gamma.Value = 100
    End Sub
End Class
