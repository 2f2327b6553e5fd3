Namespace Global.ContrastTrackbar

    ''' <summary>
    ''' The slider of CamControl's contrast and brightness rows: a track bar between a minus and a plus
    ''' button, with three captions (left, centre, right) under it. A value outside Minimum..Maxmimun is
    ''' taken as the nearest end. ValueChanged follows every change of Value; UserScrolled only the
    ''' user's own moves (track bar, minus, plus).
    ''' </summary>
    Public Class ctrlContrastTrackbar
        Inherits UserControl

        ''' <summary>
        ''' Forwarded from the inner TrackBar's ValueChanged, so it carries the new value for every
        ''' change, both from the user and from code that sets Value; a set that leaves the value as
        ''' it was raises nothing.
        ''' </summary>
        Public Event ValueChanged(iNewValue As Integer)
        ''' <summary>
        ''' Only the user's own moves raise this: the TrackBar's Scroll (drag, keys, wheel) and each
        ''' minus or plus click through StepBy. Setting Value from code does not raise it.
        ''' </summary>
        Public Event UserScrolled()

        ''' <summary>
        ''' The range starts at 0..10 until Minimum and Maxmimun are set. AutoSize is off so that
        ''' the Fill dock decides the bar's height.
        ''' </summary>
        Private ReadOnly m_bar As New TrackBar With {.TickStyle = TickStyle.None, .AutoSize = False, .Dock = DockStyle.Fill, .Minimum = 0, .Maximum = 10}
        Private ReadOnly m_minus As New Button With {.Dock = DockStyle.Left, .Width = 24, .FlatStyle = FlatStyle.Flat, .Text = "-"}
        Private ReadOnly m_plus As New Button With {.Dock = DockStyle.Right, .Width = 24, .FlatStyle = FlatStyle.Flat, .Text = "+"}
        Private ReadOnly m_texts As New TableLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 14, .ColumnCount = 3, .RowCount = 1, .Visible = False}
        Private ReadOnly m_left As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly m_center As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        Private ReadOnly m_right As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight}

        Public Sub New()
            ' Three equal percent columns give the left, centre and right caption a third of the
            ' width each.
            For i As Integer = 0 To 2
                m_texts.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3F))
            Next
            m_texts.Controls.Add(m_left, 0, 0)
            m_texts.Controls.Add(m_center, 1, 0)
            m_texts.Controls.Add(m_right, 2, 0)
            m_minus.FlatAppearance.BorderSize = 0
            m_plus.FlatAppearance.BorderSize = 0
            ' Docking is laid out from the last added control to the first. So the caption strip
            ' takes the whole bottom, the buttons take the sides above it, and the track bar,
            ' added first, fills what is left.
            Controls.Add(m_bar)
            Controls.Add(m_minus)
            Controls.Add(m_plus)
            Controls.Add(m_texts)
            AddHandler m_bar.ValueChanged, Sub() RaiseEvent ValueChanged(m_bar.Value)
            AddHandler m_bar.Scroll, Sub() RaiseEvent UserScrolled()
            AddHandler m_minus.Click, Sub() StepBy(-1)
            AddHandler m_plus.Click, Sub() StepBy(1)
        End Sub

        ''' <summary>
        ''' Goes through the Value setter, so the step is clamped. With Value 10 and Maxmimun 10,
        ''' plus gives 11, which becomes 10: ValueChanged stays silent but UserScrolled is still
        ''' raised.
        ''' </summary>
        Private Sub StepBy(iDelta As Integer)
            Value = m_bar.Value + iDelta
            RaiseEvent UserScrolled()
        End Sub

        Public Property Minimum As Integer
            Get
                Return m_bar.Minimum
            End Get
            Set(value As Integer)
                ' The TrackBar keeps its own Maximum and Value consistent with a new Minimum.
                m_bar.Minimum = value
            End Set
        End Property

        Public Property Maxmimun As Integer
            Get
                Return m_bar.Maximum
            End Get
            Set(value As Integer)
                m_bar.Maximum = value
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return m_bar.Value
            End Get
            Set(value As Integer)
                ' Clamps before handing the value on, since the TrackBar would reject a value out
                ' of range. With 0..10, a value of 15 becomes 10 and -3 becomes 0.
                m_bar.Value = Math.Max(m_bar.Minimum, Math.Min(m_bar.Maximum, value))
            End Set
        End Property

        Public Property TrackbarLeftText As String
            Get
                Return m_left.Text
            End Get
            Set(value As String)
                m_left.Text = value
            End Set
        End Property

        Public Property TrackbarCenterText As String
            Get
                Return m_center.Text
            End Get
            Set(value As String)
                m_center.Text = value
            End Set
        End Property

        Public Property TrackbarRightText As String
            Get
                Return m_right.Text
            End Get
            Set(value As String)
                m_right.Text = value
            End Set
        End Property

        ''' <summary>Shows the three captions under the slider.</summary>
        Public Property EnableTrackbarText As Boolean
            Get
                ' False by default, so the slider uses the full height until the captions are
                ' enabled.
                Return m_texts.Visible
            End Get
            Set(value As Boolean)
                m_texts.Visible = value
            End Set
        End Property

        ''' <summary>The images of the minus and plus buttons (in place of their "-" and "+").</summary>
        Public Sub SetImages(imgMinus As Image, imgPlus As Image)
            m_minus.Image = imgMinus
            m_plus.Image = imgPlus
            ' Passing Nothing for an image brings back the button's "-" or "+" text, so the button
            ' never ends up blank.
            m_minus.Text = If(imgMinus Is Nothing, "-", "")
            m_plus.Text = If(imgPlus Is Nothing, "+", "")
        End Sub

        ''' <summary>Lets the host's background show through the slider.</summary>
        Public Sub ClearTrackbarBackgroundImage()
            BackgroundImage = Nothing
            ' Only when the control is transparent and already has a parent does the bar take the
            ' parent's solid colour. Otherwise the bar's colour is left unchanged.
            If Parent IsNot Nothing AndAlso BackColor = Color.Transparent Then m_bar.BackColor = Parent.BackColor
        End Sub

    End Class

End Namespace
