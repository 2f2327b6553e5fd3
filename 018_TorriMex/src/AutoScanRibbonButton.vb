' Draws a flat ribbon-style button from an icon button and a text label that act as one click
' surface, and can work as a toggle. The mouse handlers on both child controls share the press and
' Ctrl flags. Every colour change goes through UpdateButtonColor, which picks colours from the
' toggle and disabled state and shows either the normal icon or a faded copy built by the
' ButtonImage setter. A left press followed by a left release raises ButtonClicked and then, for
' toggles, flips and reports the toggle state.
Imports System.Drawing.Imaging

Public Class AutoScanRibbonButton
    ''' <summary>
    ''' The argument is the Ctrl state captured at mouse-down, not at release.
    ''' </summary>
    Public Event ButtonClicked(ByVal bControlKey As Boolean)
    ''' <summary>
    ''' Raised after ButtonClicked, so ButtonClicked handlers still see the old ToggleState.
    ''' </summary>
    Public Event ToggleStateChanged(ByVal bToggleActive As Boolean)

    ''' <summary>
    ''' Set by a left press on either child control and cleared on enter, leave and release, so
    ''' dragging out and back in before releasing cancels the click.
    ''' </summary>
    Private m_bMouseButtonDown As Boolean
    ''' <summary>
    ''' True only when Ctrl alone was held at the press; Ctrl+Shift does not equal Keys.Control and
    ''' counts as false.
    ''' </summary>
    Private m_bControlKeyDown As Boolean
    Private m_bToggleButton As Boolean
    Private m_bToggleState As Boolean
    Private m_ToggleColorActive As Color
    Private m_ButtonHoverColor As Color
    Private m_ButtonDownColor As Color
    Private m_ButtonDefaultColor As Color
    Private m_strTooltip As String
    ''' <summary>
    ''' Owned copies: the ButtonImage setter disposes the previous bitmaps before replacing them,
    ''' and the button only ever shows clones.
    ''' </summary>
    Private m_IconImage As Bitmap
    Private m_IconImageDisabled As Bitmap
    Private m_bButtonDisabled As Boolean

    Public Property ButtonTooltip() As String
        Get
            Return m_strTooltip
        End Get
        Set(value As String)
            m_strTooltip = value
        End Set
    End Property

    Public Property ButtonToggleColor() As Color
        Get
            Return m_ToggleColorActive
        End Get
        Set(value As Color)
            m_ToggleColorActive = value
        End Set
    End Property

    Public Property ButtonText() As String
        Get
            Return Me.Label1.Text
        End Get
        Set(value As String)
            Me.Label1.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only; change it with SetToggleButton or by clicking a toggle button.
    ''' </summary>
    Public ReadOnly Property ToggleState() As Boolean
        Get
            Return m_bToggleState
        End Get
    End Property

    ''' <summary>
    ''' A zero iState clears the toggle and any other value, negative included, sets it. bWithUpdate
    ''' repaints with the default colour, and the event is raised only when bWithEvent is True.
    ''' </summary>
    Public Sub SetToggleButton(ByVal iState As Integer, bWithUpdate As Boolean, Optional bWithEvent As Boolean = False)
        If (iState = 0) Then
            m_bToggleState = False
        Else
            m_bToggleState = True
        End If
        If (bWithUpdate = True) Then
            UpdateButtonColor(m_ButtonDefaultColor, m_ButtonDefaultColor)
        End If
        If (bWithEvent = True) Then
            If (iState = 0) Then
                RaiseEvent ToggleStateChanged(False)
            Else
                RaiseEvent ToggleStateChanged(True)
            End If
        End If
    End Sub

    Public Property ToggleButton() As Boolean
        Get
            Return m_bToggleButton
        End Get
        Set(value As Boolean)
            m_bToggleButton = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns a clone of what the button shows, which is the faded icon while disabled,
    ''' or Nothing if no image was set.
    ''' </summary>
    Public Property ButtonImage() As Bitmap
        Get
            Dim img As Image = Me.Button1.BackgroundImage
            If (img Is Nothing) Then
                Return Nothing
            End If
            Return DirectCast(img.Clone(), Bitmap)
        End Get
        Set(value As Bitmap)
            ' Nothing is ignored and leaves the current icons in place. The caller keeps ownership
            ' of value because only clones are stored.
            If (value Is Nothing = False) Then
                m_IconImage.Dispose()
                m_IconImage = Nothing
                m_IconImage = DirectCast(value.Clone(), Bitmap)
                m_IconImageDisabled.Dispose()
                m_IconImageDisabled = Nothing
                Using tmpCopy = DirectCast(value.Clone(), Bitmap)
                    ' Locking as 32bppArgb gives four bytes per pixel, so width*height*4 bytes
                    ' cover the whole image.
                    Dim bmpData = tmpCopy.LockBits(New Rectangle(0, 0, tmpCopy.Width, tmpCopy.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
                    Dim ptr As IntPtr = bmpData.Scan0
                    Dim fAlpha As Double = 0.2
                    Dim numBytes As Integer = tmpCopy.Width * tmpCopy.Height * 4
                    Dim rgbValues As Byte() = New Byte(0) {}
                    Array.Resize(rgbValues, numBytes)
                    Runtime.InteropServices.Marshal.Copy(ptr, rgbValues, 0, numBytes)
                    ' Bytes run blue, green, red, alpha, so offset 3 of each pixel is alpha. Fully
                    ' transparent pixels are skipped.
                    For i As Integer = 0 To rgbValues.Length - 4 Step 4
                        If (rgbValues(i + 3) <> 0) Then
                            Dim iIndex As Integer = 0
                            iIndex += 1
                            iIndex += 1
                            iIndex += 1
                            ' iIndex has reached 3, so this scales the alpha byte to 20 percent:
                            ' alpha 255 becomes 51 and 200 becomes 40. Colour bytes stay
                            ' unchanged, which gives the faded disabled icon.
                            rgbValues(i + iIndex) = CByte((rgbValues(i + iIndex) * fAlpha))
                        End If
                    Next
                    ' Writes the changed bytes back before UnlockBits, so the clone taken next
                    ' holds the faded pixels.
                    Runtime.InteropServices.Marshal.Copy(rgbValues, 0, ptr, numBytes)
                    tmpCopy.UnlockBits(bmpData)
                    m_IconImageDisabled = DirectCast(tmpCopy.Clone(), Bitmap)
                End Using
                If (Me.Button1.BackgroundImage Is Nothing = False) Then
                    me.Button1.BackgroundImage.Dispose()
                    me.Button1.BackgroundImage = Nothing
                End If
                ' Reads the disabled flag at set time, so set ButtonDisabled first if the button
                ' should open disabled.
                If (m_bButtonDisabled = False) Then
                    me.Button1.BackgroundImage = DirectCast(m_IconImage.Clone(), Image)
                Else
                    me.Button1.BackgroundImage = DirectCast(m_IconImageDisabled.Clone(), Image)
                End If
                me.Button1.BackgroundImageLayout = ImageLayout.Zoom
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns ToolTip1, not the value passed in. The setter only registers text with
    ''' the given provider and does not keep it.
    ''' </summary>
    Public Property ToolTipProvider() As ToolTip
        Get
            Return Me.ToolTip1
        End Get
        Set(value As ToolTip)
            ' Uses the tooltip text current at this moment, so ButtonTooltip must be set before
            ' assigning ToolTipProvider. The same text goes on both children so hovering either
            ' one shows it.
            value.SetToolTip(Me.Button1, Me.m_strTooltip)
            value.SetToolTip(Me.Label1, Me.m_strTooltip)
        End Set
    End Property

    ''' <summary>
    ''' Copies the tag onto both children, so a handler can read it from whichever child sent the
    ''' event.
    ''' </summary>
    Public Overloads Property Tag() As Object
        Get
            Return Me.Button1.Tag
        End Get
        Set(value As Object)
            Me.Button1.Tag = value
            Me.Label1.Tag = value
        End Set
    End Property

    Public Overloads Property Text() As String
        Get
            Return Me.Label1.Text
        End Get
        Set(value As String)
            Me.Label1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag. Call RefreshButtonColor or ResetButtonColor afterwards to show the
    ''' disabled colours and faded icon.
    ''' </summary>
    Public Property ButtonDisabled() As Boolean
        Get
            Return m_bButtonDisabled
        End Get
        Set(value As Boolean)
            m_bButtonDisabled = value
        End Set
    End Property

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        m_bButtonDisabled = False
        m_bControlKeyDown = False
        m_bMouseButtonDown = False
        m_bToggleState = False
        m_ToggleColorActive = Color.SlateBlue
        m_ButtonHoverColor = Color.FromArgb(168, 194, 206)
        m_ButtonDownColor = Color.Silver
        m_ButtonDefaultColor = Color.Gray
        m_strTooltip = ""
        ' Blank 32x32 placeholders mean the Dispose and Clone calls in ButtonImage and
        ' UpdateButtonColor always have an object before an icon is set.
        m_IconImage = New Bitmap(32, 32, PixelFormat.Format32bppArgb)
        m_IconImageDisabled = New Bitmap(32, 32, PixelFormat.Format32bppArgb)
    End Sub

    Public Property DefaultColor() As Color
        Get
            Return m_ButtonDefaultColor
        End Get
        Set(value As Color)
            m_ButtonDefaultColor = value
            ' Only the control's own background changes here. The children take the colour on the
            ' next UpdateButtonColor call.
            Me.BackColor = m_ButtonDefaultColor
        End Set
    End Property

    Public Property HoverColor() As Color
        Get
            Return m_ButtonHoverColor
        End Get
        Set(value As Color)
            m_ButtonHoverColor = value
            ' UpdateButtonColor rewrites MouseOverBackColor on every repaint, so this direct value
            ' lasts only until the next mouse event.
            me.Button1.FlatAppearance.MouseOverBackColor = m_ButtonHoverColor
        End Set
    End Property

    Public Property MouseDownColor() As Color
        Get
            Return m_ButtonDownColor
        End Get
        Set(value As Color)
            m_ButtonDownColor = value
            me.Button1.FlatAppearance.MouseDownBackColor = m_ButtonDownColor
        End Set
    End Property

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        If (m_bButtonDisabled = True) Then
            Return
        End If
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            m_bMouseButtonDown = True
            ' Captured at the press and reported at release by Label1_MouseUp through
            ' ButtonClicked.
            If (Control.ModifierKeys = Keys.Control) Then
                m_bControlKeyDown = True
            Else
                m_bControlKeyDown = False
            End If
            UpdateButtonColor(m_ButtonDownColor, m_ButtonDownColor)
        End If
    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        If (m_bButtonDisabled = True) Then
            Return
        End If
        m_bMouseButtonDown = False
        m_bControlKeyDown = False
        UpdateButtonColor(m_ButtonHoverColor, m_ButtonHoverColor)
    End Sub
    Public Sub RefreshButtonColor()
        UpdateButtonColor(m_ButtonDefaultColor, m_ButtonDefaultColor)
    End Sub
    ''' <summary>
    ''' Unlike the other handlers this has no disabled check. That is harmless because
    ''' UpdateButtonColor shows the disabled visuals anyway.
    ''' </summary>
    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        UpdateButtonColor(m_ButtonDefaultColor, m_ButtonDefaultColor)
        m_bMouseButtonDown = False
        m_bControlKeyDown = False
    End Sub

    Private Sub Button1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown
        If (m_bButtonDisabled = True) Then
            Return
        End If
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            UpdateButtonColor(m_ButtonDownColor, m_ButtonDownColor)
            ' Same capture as in Label1_MouseDown, because both children form one click surface.
            If (Control.ModifierKeys = Keys.Control) Then
                m_bControlKeyDown = True
            Else
                m_bControlKeyDown = False
            End If
            m_bMouseButtonDown = True
        End If
    End Sub

    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter
        If (m_bButtonDisabled = True) Then
            Return
        End If
        UpdateButtonColor(m_ButtonHoverColor, m_ButtonHoverColor)
        ' Unlike Label1_MouseEnter, this leaves the Ctrl flag alone. It is captured again on the
        ' next press anyway.
        m_bMouseButtonDown = False
    End Sub

    Private Sub Button1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseHover
        If (m_bButtonDisabled = True) Then
            Return
        End If
        UpdateButtonColor(m_ButtonHoverColor, m_ButtonHoverColor)
    End Sub

    Private Sub Button1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave
        If (m_bButtonDisabled = True) Then
            Return
        End If
        UpdateButtonColor(m_ButtonDefaultColor, m_ButtonDefaultColor)
        m_bMouseButtonDown = False
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If (m_bButtonDisabled = True) Then
            Return
        End If
        If (m_bMouseButtonDown = True) Then
            UpdateButtonColor(m_ButtonDownColor, m_ButtonDownColor)
        Else
            UpdateButtonColor(m_ButtonHoverColor, m_ButtonHoverColor)
        End If
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        If (m_bButtonDisabled = True) Then
            Return
        End If
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' Only a release that follows a press raises the click, so a press that started
            ' outside the control and ends on it is ignored.
            If (m_bMouseButtonDown = True) Then
                m_bMouseButtonDown = False
                RaiseEvent ButtonClicked(m_bControlKeyDown)
                If (m_bToggleButton = True) Then
                    m_bToggleState = Not m_bToggleState
                    RaiseEvent ToggleStateChanged(m_bToggleState)
                End If
                ' The hover colour is repainted only after a real click. Button1_MouseUp repaints
                ' on every left release.
                UpdateButtonColor(m_ButtonHoverColor, m_ButtonHoverColor)
            End If
        End If
    End Sub

    Public Sub ResetButtonColor()
        UpdateButtonColor(m_ButtonDefaultColor, m_ButtonDefaultColor)
    End Sub

    ''' <summary>
    ''' Each call in this class passes the same colour twice, so aColor1 and aColor2 differ only in
    ''' which branch reads them. The toggle and disabled flags decide the outcome: an active toggle
    ''' ignores both arguments, and a disabled untoggled toggle button falls back to the default
    ''' colour.
    ''' </summary>
    Private Sub UpdateButtonColor(ByVal aColor1 As Color, ByVal aColor2 As Color)
        If (m_bToggleButton = True) Then
            If (m_bToggleState = True) Then
                Dim aColorActive As Color = m_ToggleColorActive
                ' Lightens each channel by 30, capped at 255, with full alpha. Example: SlateBlue
                ' (106,90,205) becomes (136,120,235).
                Dim aColorActiveDisabled As Color = Color.FromArgb(Math.Min(255, aColorActive.R + 30), Math.Min(255, aColorActive.G + 30), Math.Min(255, aColorActive.B + 30))
                If (m_bButtonDisabled = False) Then
                    Me.Label1.BackColor = aColorActive
                    me.Button1.BackColor = aColorActive
                    me.Button1.FlatAppearance.BorderColor = aColorActive
                    me.Button1.FlatAppearance.MouseOverBackColor = aColorActive
                    ' Keeps a pressed look on an active toggle. The untoggled branch below leaves
                    ' MouseDownBackColor as it was.
                    me.Button1.FlatAppearance.MouseDownBackColor = m_ButtonDownColor
                    Me.BackColor = aColorActive
                Else
                    Me.Label1.BackColor = aColorActiveDisabled
                    me.Button1.BackColor = aColorActiveDisabled
                    me.Button1.FlatAppearance.BorderColor = aColorActiveDisabled
                    me.Button1.FlatAppearance.MouseOverBackColor = aColorActiveDisabled
                    me.Button1.FlatAppearance.MouseDownBackColor = aColorActiveDisabled
                    Me.BackColor = aColorActiveDisabled
                End If
            Else
                If (m_bButtonDisabled = False) Then
                    Me.Label1.BackColor = aColor1
                    me.Button1.BackColor = aColor1
                    me.Button1.FlatAppearance.BorderColor = aColor1
                    me.Button1.FlatAppearance.MouseOverBackColor = aColor1
                    Me.BackColor = aColor1
                Else
                    Me.Label1.BackColor = m_ButtonDefaultColor
                    me.Button1.BackColor = m_ButtonDefaultColor
                    me.Button1.FlatAppearance.MouseOverBackColor = m_ButtonDefaultColor
                    me.Button1.FlatAppearance.MouseDownBackColor = m_ButtonDefaultColor
                    Me.BackColor = m_ButtonDefaultColor
                End If
            End If
        Else
            ' A plain button shows the requested colour even while disabled. Disabling it changes
            ' only the icon and text colour below.
            Me.Label1.BackColor = aColor2
            me.Button1.BackColor = aColor2
            me.Button1.FlatAppearance.BorderColor = aColor2
            me.Button1.FlatAppearance.MouseOverBackColor = aColor2
            Me.BackColor = aColor2
        End If
        ' The old shown image is disposed before a fresh clone replaces it, so each repaint swaps
        ' one bitmap without leaking the previous one.
        If (m_bButtonDisabled = False) Then
            If (Me.Button1.BackgroundImage Is Nothing = False) Then
                Me.Button1.BackgroundImage.Dispose()
                Me.Button1.BackgroundImage = Nothing
            End If
            Me.Button1.BackgroundImage = DirectCast(m_IconImage.Clone(), Image)
            Me.Label1.ForeColor = Color.Black
        Else
            If (Me.Button1.BackgroundImage Is Nothing = False) Then
                Me.Button1.BackgroundImage.Dispose()
                Me.Button1.BackgroundImage = Nothing
            End If
            Me.Button1.BackgroundImage = DirectCast(m_IconImageDisabled.Clone(), Image)
            ' A light grey label text marks the disabled state.
            Me.Label1.ForeColor = Color.FromArgb(220, 220, 220)
        End If
    End Sub

    Private Sub Button1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        If (m_bButtonDisabled = True) Then
            Return
        End If
        If (m_bMouseButtonDown = True) Then
            UpdateButtonColor(m_ButtonDownColor, m_ButtonDownColor)
        Else
            UpdateButtonColor(m_ButtonHoverColor, m_ButtonHoverColor)
        End If
    End Sub

    Private Sub Button1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseUp
        If (m_bButtonDisabled = True) Then
            Return
        End If
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' The press flag turns this release into a click. The hover repaint below runs on
            ' every left release, with or without a click.
            If (m_bMouseButtonDown = True) Then
                m_bMouseButtonDown = False
                RaiseEvent ButtonClicked(m_bControlKeyDown)
                If (m_bToggleButton = True) Then
                    m_bToggleState = Not m_bToggleState
                    RaiseEvent ToggleStateChanged(m_bToggleState)
                End If
            End If
            UpdateButtonColor(m_ButtonHoverColor, m_ButtonHoverColor)
        End If
    End Sub

    ''' <summary>
    ''' Reports a text colour from the disabled flag only. It does not read Label1.ForeColor, which
    ''' UpdateButtonColor sets to different values.
    ''' </summary>
    Public Function GetTextColor() As Color
        If (m_bButtonDisabled = False) Then
            Return Color.FromArgb(255, 0, 0, 0)
        Else
            Return Color.FromArgb(255, 38, 82, 100)
        End If
    End Function
End Class
