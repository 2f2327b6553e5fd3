''' <summary>
''' Wraps a single WinForms button, Button1, as a toggle whose look is drawn into a bitmap instead
''' of by the button itself. Property setters store colours, fonts, icon and text in fields, and
''' most of them then call UpdateButton. UpdateButton picks the back and hover colours from the
''' toggle state and hands the icon, text lines and a brush to CustomizeButton, which paints
''' Button1's background image. Left clicks advance the state, raise ToggleButtonClick with the new
''' value, then repaint. States 0 and -1 draw as normal and states 1 and 2 draw as active.
''' </summary>
Public Class AutoScanRibbonToggleButtonMulti

    ''' <summary>
    ''' Raised on each left click after the state has changed, carrying the new state (0, 1 or 2);
    ''' the button repaints only after the handlers return.
    ''' </summary>
    Public Event ToggleButtonClick(ByVal iToggleState As Integer)

    ''' <summary>
    ''' Current toggle state read by UpdateButton; -1 and 0 draw with the back colour, 1 and 2 with
    ''' the active colour, and any other value leaves the colours as they were.
    ''' </summary>
    Private m_ToggleState As Integer
    
    Private m_strButtonText As String
    Private m_strButtonTextSecondLine As String
    
    Private m_oAdditionalData As Object
    
    ''' <summary>
    ''' When True, clicks alternate between 0 and 2; when False, clicks cycle 0, 1, 2.
    ''' </summary>
    Private m_bTwoStageMode As Boolean
    
    Private m_Font As System.Drawing.Font
    Private m_Font_SecondLine As System.Drawing.Font
    Private m_BackColor As System.Drawing.Color
    Private m_ActiveColor As System.Drawing.Color
    Private m_ForeColor As System.Drawing.Color
    Private m_IconImage As System.Drawing.Image
    Private m_IconImageDisabled As System.Drawing.Image
    Private m_HoverColor As System.Drawing.Color
    Private m_bUseLeftMargin As Boolean
    
    Private m_bNoToggleMode As Boolean
    
    Private m_strTooltip As String

    Public Property TwoStageMode As Boolean
        Get
            Return m_bTwoStageMode
        End Get
        Set(value As Boolean)
            m_bTwoStageMode = value
        End Set
    End Property
    Public WriteOnly Property NoToggleMode As Boolean
        Set(value As Boolean)
            m_bNoToggleMode = value
        End Set
    End Property
    ''' <summary>
    ''' Stored on the inner button, so this Tag and Button1.Tag are the same value.
    ''' </summary>
    Public Property Tag As Object
        Get
            Return Button1.Tag
        End Get
        Set(value As Object)
            Button1.Tag = value
        End Set
    End Property
    Public Property ToggleButtonText As String
        Set(value As String)
            m_strButtonText = value
            UpdateButton()
        End Set
        Get
            Return m_strButtonText
        End Get
    End Property
    Public Property ToggleButtonTextSecondLine As String
        Set(value As String)
            m_strButtonTextSecondLine = value
            UpdateButton()
        End Set
        Get
            Return m_strButtonTextSecondLine
        End Get
    End Property
    Public Property ButtonTooltip As String
        Set(value As String)
            m_strTooltip = value
        End Set
        Get
            Return m_strTooltip
        End Get
    End Property
    ''' <summary>
    ''' The provider passed in is not kept; it only receives the current ButtonTooltip text for
    ''' Button1. Set ButtonTooltip first, because a later change to ButtonTooltip does not reach
    ''' that provider. The getter returns ToolTip1 instead.
    ''' </summary>
    Public Property ToolTipProvider As System.Windows.Forms.ToolTip
        Get
            Return ToolTip1
        End Get
        Set(value As System.Windows.Forms.ToolTip)
            value.SetToolTip(Me.Button1, m_strTooltip)
        End Set
    End Property

    Public Overrides Property Text As String
        Set(value As String)
            Me.ToggleButtonText = value
        End Set
        Get
            ' Reads Button1.Text, which CustomizeButton sets to an empty string on every redraw,
            ' so this returns empty once the constructor has run; the label itself lives in
            ' m_strButtonText.
            Return Button1.Text
        End Get
    End Property
    Public WriteOnly Property ToggleButtonImage As Image
        Set(value As Image)
            ' Both cached icons are disposed and replaced on each assignment, and the image passed
            ' in is only cloned, so the caller keeps ownership of it.
            m_IconImage.Dispose()
            m_IconImage = Nothing

            m_IconImage = CType(value.Clone, Image)

            m_IconImageDisabled.Dispose()
            m_IconImageDisabled = Nothing

            ' The disabled icon is built from a second clone whose pixels are edited in place; the
            ' cast expects the value to be a Bitmap.
            Using aBmp As Bitmap = CType(value.Clone(), Bitmap)
                Dim aBmpData As System.Drawing.Imaging.BitmapData = aBmp.LockBits(New Rectangle(0, 0, aBmp.Width, aBmp.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)
                Dim aPtr As IntPtr = aBmpData.Scan0()
                Dim fDarkenStrength As Double = 0.2
                ' The buffer length assumes four bytes per pixel with rows packed back to back, so
                ' a 32 by 32 icon gives 4096 bytes.
                Dim iSize As Integer = (aBmp.Width * aBmp.Height) * 4
                Dim aBmpBytes(0) As Byte
                Array.Resize(aBmpBytes, iSize)
                System.Runtime.InteropServices.Marshal.Copy(aPtr, aBmpBytes, 0, iSize)

                For i As Integer = 0 To aBmpBytes.Length - 4 Step 4
                    ' In memory a Format32bppArgb pixel is stored as blue, green, red, alpha, so
                    ' offset 3 is alpha; fully transparent pixels are skipped.
                    If (aBmpBytes(i + 3) <> 0) Then
                        Dim iCnt As Integer = 0
                        iCnt += 1
                        iCnt += 1
                        iCnt += 1
                        ' iCnt always reaches 3, so only the alpha byte is scaled by 0.2. For
                        ' example 255 becomes 51 and 128 becomes 26. This fades the disabled icon
                        ' toward transparent while its colour bytes stay unchanged.
                        aBmpBytes(i + iCnt) = CByte(aBmpBytes(i + iCnt) * fDarkenStrength)
                    End If
                Next
                ' The edited bytes must be copied back before UnlockBits, or the bitmap keeps its
                ' original pixels.
                System.Runtime.InteropServices.Marshal.Copy(aBmpBytes, 0, aPtr, iSize)

                aBmp.UnlockBits(aBmpData)

                ' Cloned because aBmp is disposed when the Using block ends.
                m_IconImageDisabled = CType(aBmp.Clone, Image)
            End Using

            Me.UpdateButton()
        End Set
    End Property
    ''' <summary>
    ''' The font is kept as passed and not disposed here; the caller keeps ownership of it.
    ''' </summary>
    Public WriteOnly Property ToggleButtonFont As Font
        Set(value As Font)
            m_Font = value
            Me.UpdateButton()
        End Set
    End Property
    ''' <summary>
    ''' Setting this stores the value and repaints but raises no ToggleButtonClick, so code can
    ''' restore a state without notifying listeners.
    ''' </summary>
    Public Property ButtonState As Integer
        Get
            Return m_ToggleState
        End Get
        Set(value As Integer)
            m_ToggleState = value
            Me.UpdateButton()
        End Set
    End Property
    ''' <summary>
    ''' When disabled, UpdateButton, called right away, swaps in the faded icon and grey text.
    ''' </summary>
    Public Property ToggleButtonEnabled As Boolean
        Set(value As Boolean)
            Button1.Enabled = value
            Me.UpdateButton()
        End Set
        Get
            Return Button1.Enabled
        End Get
    End Property
    ''' <summary>
    ''' Writes Button1.BackColor at once, but UpdateButton overwrites it with the active colour
    ''' while the state is 1 or 2.
    ''' </summary>
    Public WriteOnly Property ToggleButtonBackColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
            m_BackColor = value
            Button1.BackColor = value
            Me.UpdateButton()
        End Set
    End Property
    ''' <summary>
    ''' Does not repaint. UpdateButton reapplies the stored colour only in states -1 and 0; in
    ''' states 1 and 2 it uses a brightened active colour instead.
    ''' </summary>
    Public WriteOnly Property ToggleButtonHoverColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
            Button1.FlatAppearance.MouseOverBackColor = value
            m_HoverColor = value
        End Set
    End Property
    ''' <summary>
    ''' Applied straight to the button and not stored, so UpdateButton never changes it.
    ''' </summary>
    Public WriteOnly Property ToggleButtonDownColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
            Button1.FlatAppearance.MouseDownBackColor = value
        End Set
    End Property
    Public WriteOnly Property ToggleButtonActiveColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
            m_ActiveColor = value
            Me.UpdateButton()
        End Set
    End Property
    Public Property AdditionalData As Object
        Get
            Return m_oAdditionalData
        End Get
        Set(value As Object)
            m_oAdditionalData = value
        End Set
    End Property
    Public Sub New()
        Me.InitializeComponent()

        Me.m_bTwoStageMode = False
        m_ToggleState = 0
        m_strButtonText = "Button"
        m_strButtonTextSecondLine = "" 'Button 2nd text line
        m_Font = New Drawing.Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        m_Font_SecondLine = New Drawing.Font("Microsoft Sans Serif", 7, FontStyle.Bold)
        ' Blank 32 by 32 transparent icons exist from the start so that CustomizeButton can draw
        ' them, and ToggleButtonImage can dispose them, before any image is assigned.
        m_IconImage = New Bitmap(32, 32, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        m_IconImageDisabled = New Bitmap(32, 32, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        m_ForeColor = Color.FromArgb(0, 0, 0)
        m_bUseLeftMargin = True

        m_bNoToggleMode = False

        ' Runs only after the fonts and icons are set, since CustomizeButton uses them; the back,
        ' active and hover colours are still at their default value here.
        UpdateButton()

        m_oAdditionalData = Nothing

    End Sub
    Public WriteOnly Property UseLeftMargin As Boolean
        Set(value As Boolean)
            m_bUseLeftMargin = value
            UpdateButton()
        End Set
    End Property
    ''' <summary>
    ''' Repaint entry point used by the appearance setters and by clicks.
    ''' </summary>
    Sub UpdateButton()
        Select Case m_ToggleState
            Case -1, 0
                Button1.BackColor = m_BackColor
                Button1.FlatAppearance.MouseOverBackColor = m_HoverColor

            Case 1, 2
                Button1.BackColor = m_ActiveColor
                ' Hover is the active colour lightened by 10 per channel and capped at 255, so
                ' (250, 100, 0) gives (255, 110, 10); the result is fully opaque.
                Button1.FlatAppearance.MouseOverBackColor = Color.FromArgb(Math.Min(255, m_ActiveColor.R + 10), Math.Min(255, m_ActiveColor.G + 10), Math.Min(255, m_ActiveColor.B + 10))

            Case Else

        End Select

        ' Enabled draws the normal icon with m_ForeColor text; disabled draws the faded icon with
        ' grey (128, 128, 128) text. Each brush is disposed once the bitmap is painted.
        If (Button1.Enabled = True) Then
            Using aBrush As New Drawing.SolidBrush(m_ForeColor)
                Me.CustomizeButton(Me.Button1, Me.m_IconImage, m_strButtonText, m_Font, aBrush, m_strButtonTextSecondLine, m_Font_SecondLine)
            End Using
        Else
            Using aBrush As New System.Drawing.SolidBrush(Color.FromArgb(128, 128, 128))
                Me.CustomizeButton(Me.Button1, Me.m_IconImageDisabled, m_strButtonText, m_Font, aBrush, m_strButtonTextSecondLine, m_Font_SecondLine)
            End Using
        End If

    End Sub
    ''' <summary>
    ''' Paints the icon and one or two text lines onto a transparent bitmap the size of the button,
    ''' then installs a clone of it as the BackgroundImage. The icon is drawn at its own pixel size,
    ''' not scaled, at x 0, or at x 5 when the left margin is on.
    ''' </summary>
    Private Sub CustomizeButton(ByRef aButton As Button, ByRef aImage As Image, ByVal strButtonText As String, ByRef aFont As System.Drawing.Font, ByVal aForeColor As System.Drawing.Brush, ByVal strButtonTextSecondLine As String, ByRef aFontSecondLine As Font)
        Using aBitmap As Bitmap = New Bitmap(aButton.Width, aButton.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(aBitmap)
                g.Clear(Color.Transparent)

                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality

                If (m_bUseLeftMargin = False) Then
                    g.DrawImage(aImage, New Rectangle(0, 0, aImage.Width, aImage.Height), New Rectangle(0, 0, aImage.Width, aImage.Height), GraphicsUnit.Pixel)
                Else
                    g.DrawImage(aImage, New Rectangle(5, 0, aImage.Width, aImage.Height), New Rectangle(0, 0, aImage.Width, aImage.Height), GraphicsUnit.Pixel)
                End If

                ' The previous background is disposed before it is replaced, so repeated repaints
                ' do not pile up undisposed bitmaps.
                If (aButton.BackgroundImage IsNot Nothing) Then
                    aButton.BackgroundImage.Dispose()
                    aButton.BackgroundImage = Nothing
                End If

                Dim aLeftAreaFormat As System.Drawing.StringFormat = New StringFormat
                aLeftAreaFormat.Alignment = StringAlignment.Near
                aLeftAreaFormat.LineAlignment = StringAlignment.Center

                'Second line
                Dim aFmtSeconLine As StringFormat = New StringFormat
                aFmtSeconLine.Alignment = StringAlignment.Near
                aFmtSeconLine.LineAlignment = StringAlignment.Center

                ' Text starts 2 pixels right of the icon, or 7 with the margin (5 offset plus 2).
                ' A 32 pixel icon on a 150 pixel button with the margin gives text from x 39 with
                ' width 111. Math.Max keeps the width from going negative on narrow buttons.
                If (m_bUseLeftMargin = False) Then
                    ' The branch tests the field, not the parameter; UpdateButton passes that same
                    ' field, so the two match.
                    If (Me.m_strButtonTextSecondLine.Length = 0) Then
                        g.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 2, 0, Math.Max(0, aButton.Width - aImage.Width - 2), aButton.Height), aLeftAreaFormat)
                    Else
                        ' With a second line, each line gets half the height and is centred
                        ' vertically in its band. CInt rounds half to even, so a 41 pixel button
                        ' gives 20 pixel bands at y 0 and y 20.
                        g.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 2, 0, Math.Max(0, aButton.Width - aImage.Width - 2), CInt(aButton.Height / 2)), aLeftAreaFormat)
                        g.DrawString(strButtonTextSecondLine, aFontSecondLine, aForeColor, New Rectangle(aImage.Width + 2, CInt(aButton.Height / 2), Math.Max(0, aButton.Width - aImage.Width - 2), CInt(aButton.Height / 2)), aLeftAreaFormat)
                    End If
                Else
                    If (Me.m_strButtonTextSecondLine.Length = 0) Then
                        g.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 7, 0, Math.Max(0, aButton.Width - aImage.Width - 7), aButton.Height), aLeftAreaFormat)
                    Else
                        'Draw first line
                        g.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 7, 0, Math.Max(0, aButton.Width - aImage.Width - 7), CInt(aButton.Height / 2)), aLeftAreaFormat)
                        'Draw 2nd line
                        g.DrawString(strButtonTextSecondLine, aFontSecondLine, aForeColor, New Rectangle(aImage.Width + 7, CInt(aButton.Height / 2), Math.Max(0, aButton.Width - aImage.Width - 7), CInt(aButton.Height / 2)), aLeftAreaFormat)
                    End If
                End If

                aLeftAreaFormat.Dispose()
                aFmtSeconLine.Dispose()

                ' The text is cleared because it is already painted into the image; leaving it
                ' would make the button draw it a second time on top.
                aButton.Text = ""
                ' Cloned because aBitmap is disposed at the end of the Using block.
                aButton.BackgroundImage = CType(aBitmap.Clone, Image)
            End Using
        End Using
    End Sub
    Private Sub Button1_MouseClick(sender As Object, e As MouseEventArgs) Handles Button1.MouseClick
        ' Only the left mouse button changes state.
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then
            Exit Sub
        End If
        If (m_bTwoStageMode = True) Then
            'If in two stage mode, we toggle between regular and active
            If (m_ToggleState = 0) Then
                m_ToggleState = 2
                RaiseEvent ToggleButtonClick(m_ToggleState)
                Me.UpdateButton()
            Else
                m_ToggleState = 0
                RaiseEvent ToggleButtonClick(m_ToggleState)
                Me.UpdateButton()
            End If
        Else
            'If NOT in two stage mode, we toggle between regular, active, and pending.
            m_ToggleState += 1
            ' Cycles 0 to 1 to 2 and back to 0; starting from -1, the first click gives 0.
            If (m_ToggleState > 2) Then
                m_ToggleState = 0
            End If
            ' Handlers see the new state before the repaint. If a handler sets ButtonState, the
            ' UpdateButton that follows redraws with whatever state is current by then.
            RaiseEvent ToggleButtonClick(m_ToggleState)
            Me.UpdateButton()
        End If
    End Sub

End Class
