' Shows an intro page about the Pages panel: a screenshot in PictureBox1 and three translated tips
' in TipsAndTricks, with red frames drawn over the screenshot to point at what each tip describes.
' The constructor keeps an untouched copy of the screenshot and fixes five rectangles.
' UpdateTranslation must fill the tips before the presentation starts, because tip index 0, 1 and
' 2 choose which rectangles IndexChanged draws. Each index change first restores the untouched
' copy, so frames from the previous tip never remain.
Imports System.Threading

Partial Public Class _5_Pages
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        Call InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.m_Image = Me.PictureBox1.BackgroundImage.Clone


        '1 # PDF Document
        m_Rectangle_1 = New System.Drawing.Rectangle(136, 573, 88, 119)

        '2 # Page
        m_Rectangle_2 = New System.Drawing.Rectangle(231, 163, 316, 396)

        '3 # Pages Toolbar
        m_Rectangle_3 = New System.Drawing.Rectangle(4, 25, 991, 145)

        '4 # Pages tabs
        m_Rectangle_4 = New System.Drawing.Rectangle(2, 46, 308, 123)

        '5 # Pages optimize
        m_Rectangle_5 = New System.Drawing.Rectangle(306, 50, 576, 121)
    End Sub
    Private m_Image As Bitmap
    Private m_Rectangle_1 As Rectangle
    Private m_Rectangle_2 As Rectangle
    Private m_Rectangle_3 As Rectangle
    Private m_Rectangle_4 As Rectangle
    Private m_Rectangle_5 As Rectangle

    Private Sub _5_Pages_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call HideRectObjects()
    End Sub

    Public Sub StartPresentation()
        Me.PictureBox1.Update()
        Me.TipsAndTricks.ShowFirstTip()
    End Sub

    ''' <summary>
    ''' Any Cmd other than "Next" steps back, and the result is whatever the tip control reports for
    ''' that step.
    ''' </summary>
    Public Function ButtonClick(Cmd As String) As Boolean
        Dim bRet As Boolean = False
        If Cmd = "Next" Then
            bRet = Me.TipsAndTricks.ShowNext
        Else
            bRet = Me.TipsAndTricks.ShowPrev
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Fades the text from white to black: Col goes 255, 235, ... 15, then -5 clamped to 0, giving
    ''' 13 repaints 50 ms apart, about 650 ms during which the calling thread is blocked.
    ''' </summary>
    Private Sub PresentTextbox(ByVal TB As TextBox)
        Dim Col As Integer
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer

        TB.ForeColor = Color.White
        TB.Visible = True

        Col = 255
        While Col > 0
            Col -= 20
            If Col < 0 Then Col = 0
            r = Col : g = Col : b = Col

            TB.ForeColor = Color.FromArgb(r, g, b)
            TB.Update()
            Thread.Sleep(50)
        End While
    End Sub

    Public Sub UpdateTranslation(ByRef LngObj As ClsLanguage)
        Dim Txt1 As String
        Dim Txt2 As String
        Dim Txt3 As String

        Dim Tip1 As String
        Dim Tip2 As String
        Dim Tip3 As String

        Dim Title1 As String
        Dim Title2 As String
        Dim Title3 As String

        Title1 = LngObj.GetText("Intro_Pages_Title_01", "Pages - viewing")
        Title2 = LngObj.GetText("Intro_Pages_Title_02", "Pages - editing")
        Title3 = LngObj.GetText("Intro_Pages_Title_03", "Pages - optimizing")

        Tip1 = LngObj.GetText("Intro_Pages_Tipp_01", "With changing to the Pages-Panel or with a double click on a thumbnail, a single page can also be shown maximized in a good readable size.")
        Tip2 = LngObj.GetText("Intro_Pages_Tipp_02", "Within the Pages-Panel, Pages can be cutted, copied and pasted as well as the page orientation can be changed in 90 degress steps.")
        Tip3 = LngObj.GetText("Intro_Pages_Tipp_03", "Furthermore the border and even the color settings can be corrected for the current page and - if wished - can be saved as default for further scans.")

        Me.TipsAndTricks.ClearTips()
        Me.TipsAndTricks.InsertTip(Title1, Tip1)
        Me.TipsAndTricks.InsertTip(Title2, Tip2)
        Me.TipsAndTricks.InsertTip(Title3, Tip3)
    End Sub

    ''' <summary>
    ''' Each call puts a new clone in place, so the previous bitmap is disposed first.
    ''' </summary>
    Private Sub HideRectObjects()
        Me.PictureBox1.SuspendLayout()
        Me.PictureBox1.BackgroundImage.Dispose()
        Me.PictureBox1.BackgroundImage = Me.m_Image.Clone
        Me.PictureBox1.ResumeLayout()
    End Sub

    Private Sub TipsAndTricks_IndexChanged(NewIndex As Integer) Handles TipsAndTricks.IndexChanged
        Call HideRectObjects()

        ' A 10-pixel pen is centered on each edge, so about 5 pixels of red fall outside each
        ' rectangle.
        Dim Pen1 As New Pen(Brushes.Red, 10)

        Using g As Graphics = Graphics.FromImage(PictureBox1.BackgroundImage)
            Select Case NewIndex
                Case 0
                    g.DrawRectangle(Pen1, Me.m_Rectangle_1)
                    g.DrawRectangle(Pen1, Me.m_Rectangle_2)
                    g.DrawRectangle(Pen1, Me.m_Rectangle_3)

                Case 1
                    g.DrawRectangle(Pen1, Me.m_Rectangle_4)

                Case 2
                    g.DrawRectangle(Pen1, Me.m_Rectangle_5)
            End Select
        End Using
        Pen1.Dispose()

        ' Needed because drawing into the bitmap does not make the PictureBox repaint.
        PictureBox1.Refresh()
    End Sub
End Class
