''' <summary>
''' Owner-drawn toggle button built around one inner Button1. Property setters store values in
''' fields and mostly call UpdateButton. UpdateButton picks colors from the toggle state and a
''' normal or faded icon from Enabled, then CustomizeButton draws icon and text into a bitmap used
''' as Button1's BackgroundImage. A left click flips between Activated and NotActivated and raises
''' ToggleButtonClick with the new state. In no-toggle mode the button lights only while pressed and
''' every click reports True. NoInteractionMode makes all mouse handling do nothing.
''' </summary>
Public Class AutoScanRibbonToggleButton

    ''' <summary>
    ''' Raised only for left-button clicks while interaction is allowed. In toggle mode the argument
    ''' is the new state, True for Activated. In no-toggle mode it is always True.
    ''' </summary>
    Event ToggleButtonClick(ByVal bActivated As Boolean)
    Enum AutoScanRibbonToggleButtonState
        Disabled
        NotActivated
        Activated
        ' States of the light button (AutoScanRibbonToggleButtonMulti.ButtonState, an Integer):
        ' 1 = light on with boost (setting BoostMode 1), 2 = light on as flash (BoostMode 0).
        BoostClickFunction = 1
        FlashFunction = 2
    End Enum

    ''' <summary>
    ''' When True, clicks no longer flip the state. MouseDown shows Activated, MouseUp returns to
    ''' NotActivated, and each click raises ToggleButtonClick(True).
    ''' </summary>
    WriteOnly Property NoToggleMode() As Boolean
        Set(value As Boolean)
            m_bNoToggleMode = value
        End Set
    End Property

    ''' <summary>
    ''' When True, all three mouse handlers ignore input. The state then changes only through
    ''' ButtonState, and no event is raised.
    ''' </summary>
    WriteOnly Property NoInteractionMode() As Boolean
        Set(value As Boolean)
            m_bNotInteractionMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the control's own Tag and forwards to the inner button, so the value is stored on
    ''' Button1.
    ''' </summary>
    Overloads Property Tag() As Object
        Get
            Return Button1.Tag
        End Get
        Set(value As Object)
            Button1.Tag = value
        End Set
    End Property

    Property ToggleButtonText() As String
        Get
            Return m_strButtonText
        End Get
        Set(value As String)
            m_strButtonText = value
            UpdateButton()
        End Set
    End Property

    Property ToggleButtonTextSecondLine() As String
        Get
            Return m_strButtonTextSecondLine
        End Get
        Set(value As String)
            m_strButtonTextSecondLine = value
            UpdateButton()
        End Set
    End Property

    Property ButtonTooltip() As String
        Get
            Return m_strTooltip
        End Get
        Set(value As String)
            m_strTooltip = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not keep the given ToolTip. It only registers the current ButtonTooltip text
    ''' for Button1 on it, so ButtonTooltip must be set first. The getter always returns the
    ''' control's own ToolTip1.
    ''' </summary>
    Property ToolTipProvider() As ToolTip
        Get
            Return Me.ToolTip1
        End Get
        Set(value As ToolTip)
            value.SetToolTip(Me.Button1, m_strTooltip)
        End Set
    End Property

    ''' <summary>
    ''' Maps the control's Text onto ToggleButtonText, so setting Text also redraws. The inner
    ''' button's own Text is kept empty by CustomizeButton.
    ''' </summary>
    Overrides Property Text() As String
        Get
            Return m_strButtonText
        End Get
        Set(value As String)
            ToggleButtonText = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps clones of value, so the caller still owns the image it passed. The previous normal and
    ''' faded images are disposed before being replaced.
    ''' </summary>
    WriteOnly Property ToggleButtonImage() As Image
        Set(value As Image)
            m_IconImage.Dispose()
            m_IconImage = Nothing
            m_IconImage = CType(value.Clone(), Image)



            m_IconImageDisabled.Dispose()
            m_IconImageDisabled = Nothing
            ' The clone is cast to Bitmap so LockBits can be used, so value must be a raster
            ' image.
            Using tempImg As Bitmap = CType(value.Clone(), Bitmap)
                Dim bitmapData As System.Drawing.Imaging.BitmapData = tempImg.LockBits(New Rectangle(0, 0, tempImg.Width, tempImg.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                Dim scan0 As IntPtr = bitmapData.Scan0

                Dim k = 0.2

                ' At 32 bits per pixel each row is exactly Width*4 bytes, so this counts the whole
                ' locked buffer; a 32x32 icon gives 4096 bytes.
                Dim numBytes As Integer = tempImg.Width * tempImg.Height * 4
                Dim rgbValues(0) As Byte
                Array.Resize(rgbValues, numBytes)
                System.Runtime.InteropServices.Marshal.Copy(scan0, rgbValues, 0, numBytes)

                ' In memory each pixel is stored as B, G, R, A, so each 4-byte step covers one
                ' pixel.
                For counter As Integer = 0 To rgbValues.Length - 4 Step 4
                    If rgbValues(counter + 3) <> 0 Then
                        ' index ends at 3, so the scaling below changes only the alpha byte.
                        ' Pixels keep their color but become 20% as opaque, e.g. alpha 255 becomes
                        ' 51. This gives the faded icon drawn while the button is disabled.
                        Dim index = 0
                        index += 1
                        index += 1
                        index += 1
                        rgbValues(counter + index) = rgbValues(counter + index) * k
                    End If
                Next

                System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, scan0, numBytes)

                tempImg.UnlockBits(bitmapData)

                ' Cloned because tempImg is disposed when the Using block ends.
                m_IconImageDisabled = CType(tempImg.Clone(), Image)

            End Using


            UpdateButton()
        End Set
    End Property

    WriteOnly Property ToggleButtonFont() As Font
        Set(value As Font)
            m_Font = value
            UpdateButton()
        End Set
    End Property

    ''' <summary>
    ''' Setting the state from code redraws but raises no ToggleButtonClick; only mouse input raises
    ''' it.
    ''' </summary>
    Public Property ButtonState() As AutoScanRibbonToggleButtonState
        Get
            Return m_ToggleState
        End Get
        Set(value As AutoScanRibbonToggleButtonState)
            m_ToggleState = value
            UpdateButton()
        End Set
    End Property

    ''' <summary>
    ''' Enabled, not the Disabled state, decides between the normal and faded icon and between black
    ''' and gray text.
    ''' </summary>
    Public Property ToggleButtonEnabled() As Boolean
        Get
            Return Me.Button1.Enabled
        End Get
        Set(value As Boolean)
            Me.Button1.Enabled = value
            UpdateButton()
        End Set
    End Property

    ''' <summary>
    ''' Button1.BackColor is set here, but UpdateButton then overwrites it from the state. The color
    ''' therefore shows only in NotActivated or Disabled.
    ''' </summary>
    Public WriteOnly Property ToggleButtonBackColor() As Color
        Set(value As Color)
            m_BackColor = value
            Me.Button1.BackColor = value
            UpdateButton()
        End Set
    End Property

    ''' <summary>
    ''' No redraw here. UpdateButton later keeps this hover color in NotActivated and Disabled but
    ''' replaces it in Activated.
    ''' </summary>
    Public WriteOnly Property ToggleButtonHoverColor() As Color
        Set(value As Color)
            Me.Button1.FlatAppearance.MouseOverBackColor = value
            m_HoverColor = value
        End Set
    End Property

    ''' <summary>
    ''' Not stored in a field. UpdateButton never touches MouseDownBackColor, so this value stays
    ''' until set again.
    ''' </summary>
    Public WriteOnly Property ToggleButtonDownColor() As Color
        Set(value As Color)
            Me.Button1.FlatAppearance.MouseDownBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Used as the back color only in the Activated state.
    ''' </summary>
    Public WriteOnly Property ToggleButtonActiveColor() As Color
        Set(value As Color)
            m_ActiveColor = value
            UpdateButton()
        End Set
    End Property

    Public Property AdditionalData() As Object
        Get
            Return m_oAdditionalData
        End Get
        Set(value As Object)
            m_oAdditionalData = value
        End Set
    End Property

    ''' <summary>
    ''' Starts NotActivated with placeholder text "Button" and blank 32x32 icons, so UpdateButton
    ''' can draw before any image is assigned.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ToggleState = AutoScanRibbonToggleButtonState.NotActivated
        m_strButtonText = "Button"
        m_strButtonTextSecondLine = ""
        m_Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        m_Font_SecondLine = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)
        ' Both icons must exist because ToggleButtonImage disposes them before replacing them.
        m_IconImage = New Bitmap(32, 32, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        m_IconImageDisabled = New Bitmap(32, 32, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        m_ForeColor = Color.FromArgb(0, 0, 0)
        m_bUseLeftMargin = True
        m_bNoToggleMode = False
        UpdateButton()
        m_oAdditionalData = Nothing
    End Sub

    ''' <summary>
    ''' With the margin the icon is drawn 5 pixels in and the text starts 7 pixels after the icon;
    ''' without it, at 0 and 2.
    ''' </summary>
    WriteOnly Property UseLeftMargin() As Boolean
        Set(value As Boolean)
            m_bUseLeftMargin = value
            UpdateButton()
        End Set
    End Property

    ''' <summary>
    ''' Disabled is painted like NotActivated. Activated gets the active color and a hover color 10
    ''' brighter per channel, capped at 255, e.g. active (250, 100, 40) hovers as (255, 110, 50).
    ''' </summary>
    Sub UpdateButton()
        Select Case m_ToggleState
            Case AutoScanRibbonToggleButtonState.NotActivated, AutoScanRibbonToggleButtonState.Disabled
                Me.Button1.BackColor = m_BackColor
                Me.Button1.FlatAppearance.MouseOverBackColor = m_HoverColor
            Case AutoScanRibbonToggleButtonState.Activated
                Me.Button1.BackColor = m_ActiveColor
                Me.Button1.FlatAppearance.MouseOverBackColor = Color.FromArgb(Math.Min(255, m_ActiveColor.R + 10), Math.Min(255, m_ActiveColor.G + 10), Math.Min(255, m_ActiveColor.B + 10))
        End Select

        ' The faded icon and gray text depend on Button1.Enabled, so a button in the Disabled
        ' state that is still enabled draws normally.
        If Me.Button1.Enabled = True Then
            Using foreBrush As New System.Drawing.SolidBrush(m_ForeColor)
                CustomizeButton(Me.Button1, m_IconImage, m_strButtonText, m_Font, foreBrush, m_strButtonTextSecondLine, m_Font_SecondLine)
            End Using
        Else
            Using foreBrush As New System.Drawing.SolidBrush(Color.FromArgb(128, 128, 128))
                CustomizeButton(Me.Button1, m_IconImageDisabled, m_strButtonText, m_Font, foreBrush, m_strButtonTextSecondLine, m_Font_SecondLine)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws on a transparent bitmap sized to the button at the moment of the call, so the picture
    ''' matches the size the button had then.
    ''' </summary>
    Private Sub CustomizeButton(ByRef aButton As Button, ByRef aImage As Image, ByVal strButtonText As String, ByRef aFont As Font, ByVal aForeColor As Brush, ByVal strButtonTextSecondLine As String, ByRef aFontSecondLine As Font)
        Using bmp As New Bitmap(aButton.Width, aButton.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            Using iGraphicsHandler As Graphics = System.Drawing.Graphics.FromImage(bmp)
                iGraphicsHandler.Clear(Color.Transparent)
                iGraphicsHandler.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                iGraphicsHandler.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                iGraphicsHandler.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                iGraphicsHandler.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                iGraphicsHandler.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality


                ' The icon is drawn unscaled at its own size against the top edge.
                If m_bUseLeftMargin = False Then
                    'draw icon
                    iGraphicsHandler.DrawImage(aImage, New Rectangle(0, 0, aImage.Width, aImage.Height), New Rectangle(0, 0, aImage.Width, aImage.Height), GraphicsUnit.Pixel)
                Else
                    'draw icon
                    iGraphicsHandler.DrawImage(aImage, New Rectangle(5, 0, aImage.Width, aImage.Height), New Rectangle(0, 0, aImage.Width, aImage.Height), GraphicsUnit.Pixel)
                End If

                ' The old background image is disposed before replacement so repeated redraws do
                ' not leave bitmaps behind.
                If Not (aButton.BackgroundImage Is Nothing) Then
                    aButton.BackgroundImage.Dispose()
                    aButton.BackgroundImage = Nothing
                End If

                Dim TextFormat As New StringFormat
                TextFormat.Alignment = StringAlignment.Near
                TextFormat.LineAlignment = StringAlignment.Center

                Dim TextFormatSecondLine As New StringFormat
                TextFormatSecondLine.Alignment = StringAlignment.Near
                TextFormatSecondLine.LineAlignment = StringAlignment.Center

                ' Text starts right of the icon. For example, a 32-pixel icon on a 120-pixel
                ' button with the margin gives text at x 39, 81 wide. Math.Max keeps the width at
                ' 0 on a button narrower than the icon.
                If m_bUseLeftMargin = True Then

                    ' The choice reads the field, not the strButtonTextSecondLine parameter. With
                    ' a second line the height is halved: the upper half holds the main text, the
                    ' lower half the second line in its smaller bold font.
                    If Me.m_strButtonTextSecondLine.Length = 0 Then
                        'draw text
                        iGraphicsHandler.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 7, 0, Math.Max(0, aButton.Width - aImage.Width - 7), aButton.Height), TextFormat)
                    Else
                        'draw first text line
                        iGraphicsHandler.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 7, 0, Math.Max(0, aButton.Width - aImage.Width - 7), aButton.Height / 2), TextFormat)

                        'draw second text line
                        iGraphicsHandler.DrawString(strButtonTextSecondLine, aFontSecondLine, aForeColor, New Rectangle(aImage.Width + 7, aButton.Height / 2, Math.Max(0, aButton.Width - aImage.Width - 7), aButton.Height / 2), TextFormat)
                    End If
                Else
                    If Me.m_strButtonTextSecondLine.Length = 0 Then
                        'draw text
                        iGraphicsHandler.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 2, 0, Math.Max(0, aButton.Width - aImage.Width - 2), aButton.Height), TextFormat)

                    Else

                        'draw first text line
                        iGraphicsHandler.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width + 2, 0, Math.Max(0, aButton.Width - aImage.Width - 2), aButton.Height / 2), TextFormat)

                        'draw second text line
                        iGraphicsHandler.DrawString(strButtonTextSecondLine, aFontSecondLine, aForeColor, New Rectangle(aImage.Width + 2, aButton.Height / 2, Math.Max(0, aButton.Width - aImage.Width - 2), aButton.Height / 2), TextFormat)
                    End If
                End If

                TextFormat.Dispose()
                TextFormatSecondLine.Dispose()

                ' The inner button's own text is cleared because all text is part of the image.
                aButton.Text = ""
                ' Cloned because bmp is disposed when the Using block ends.
                aButton.BackgroundImage = CType(bmp.Clone, Image)

            End Using
        End Using

    End Sub

    Private m_ToggleState As AutoScanRibbonToggleButtonState
    Private m_strButtonText As String
    Private m_strButtonTextSecondLine As String
    Private m_oAdditionalData As Object
    Private m_Font As Font
    Private m_Font_SecondLine As Font
    Private m_BackColor As Color
    Private m_ActiveColor As Color
    Private m_ForeColor As Color
    Private m_IconImage As Image
    ''' <summary>
    ''' Faded copy of m_IconImage made by ToggleButtonImage, drawn while Button1 is disabled.
    ''' </summary>
    Private m_IconImageDisabled As Image
    Private m_HoverColor As Color
    Private m_bUseLeftMargin As Boolean
    Private m_bNoToggleMode As Boolean
    Private m_bNotInteractionMode As Boolean
    Private m_strTooltip As String

    ''' <summary>
    ''' In toggle mode a click flips the state, redraws, and only then raises ToggleButtonClick, so
    ''' handlers already see the new ButtonState.
    ''' </summary>
    Private Sub Button1_MouseClick(sender As Object, e As MouseEventArgs) Handles Button1.MouseClick
        If (m_bNotInteractionMode = False) AndAlso (e.Button = MouseButtons.Left) Then

            If m_bNoToggleMode = False Then

                If (m_ToggleState) = AutoScanRibbonToggleButtonState.Activated Then
                    m_ToggleState = AutoScanRibbonToggleButtonState.NotActivated
                    UpdateButton()
                    RaiseEvent ToggleButtonClick(False)
                ElseIf (m_ToggleState = AutoScanRibbonToggleButtonState.NotActivated) Then
                    m_ToggleState = AutoScanRibbonToggleButtonState.Activated
                    UpdateButton()
                    RaiseEvent ToggleButtonClick(True)
                Else
                    'disbaleld ---> keine aktion
                End If
            Else
                'aktuelles handling alten buttons wird nachgebildet
                RaiseEvent ToggleButtonClick(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only in no-toggle mode: lights the button while the left button is held. MouseUp restores
    ''' NotActivated.
    ''' </summary>
    Private Sub Button1_MouseDown(sender As Object, e As MouseEventArgs) Handles Button1.MouseDown
        If (m_bNotInteractionMode = False) AndAlso (e.Button = MouseButtons.Left) Then
            If m_bNoToggleMode = True Then
                m_ToggleState = AutoScanRibbonToggleButtonState.Activated
                UpdateButton()
            End If
        End If
    End Sub

    Private Sub Button1_MouseUp(sender As Object, e As MouseEventArgs) Handles Button1.MouseUp
        If (m_bNotInteractionMode = False) AndAlso (e.Button = MouseButtons.Left) Then
            If m_bNoToggleMode = True Then
                m_ToggleState = AutoScanRibbonToggleButtonState.NotActivated
                UpdateButton()
            End If
        End If
    End Sub
End Class
