' An introductory page walks through four export tips and marks, on a screenshot, the area each
' tip refers to. The constructor keeps a clean copy of the picture box's background. On every tip
' change, that copy is cloned back into the box and a red frame is drawn around the matching
' rectangle. UpdateTranslation loads the tips, and ButtonClick steps through them.
Imports System.Threading
Imports TorriMex.Telratro

Public Class _6_Export

    ''' <summary>
    ''' Untouched original. Highlights are drawn only on clones of it, so a clean image can always
    ''' be restored.
    ''' </summary>
    Dim m_Image As Bitmap
    Dim m_Rectangle_1 As Rectangle
    Dim m_Rectangle_2 As Rectangle
    Dim m_Rectangle_3 As Rectangle
    Dim m_Rectangle_4 As Rectangle

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Initialisierungen nach dem InitializeComponent()-Aufruf hinzufügen.
        m_Image = DirectCast(Me.PictureBox1.BackgroundImage.Clone, Bitmap)

        m_Rectangle_1 = New Rectangle(4, 223, 106, 68)
        m_Rectangle_2 = New Rectangle(4, 288, 106, 130)
        m_Rectangle_3 = New Rectangle(4, 413, 106, 267)
        ' Spans y 223 to 681, which covers the areas of the first three rectangles (the third ends
        ' at 413 + 267 = 680).
        m_Rectangle_4 = New Rectangle(4, 223, 106, 458)

    End Sub

    Private Sub _4_Docs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HideRectObjects()
    End Sub

    Public Sub StartPresentation()
        PictureBox1.Update()
        Me.TipsAndTricks.ShowFirstTip()
    End Sub

    Public Function ButtonClick(ByVal Cmd As String) As Boolean
        Dim res As Boolean = False
        If Cmd = "Next" Then
            res = Me.TipsAndTricks.ShowNext()
        Else
            res = Me.TipsAndTricks.ShowPrev()
        End If
        Return res
    End Function

    Private Sub PresentTextbox(ByVal TB As TextBox)
        TB.ForeColor = Color.White
        TB.Visible = True
        Dim Val As Integer = 255
        ' Fades from white to black: 255 drops by 20 per step, and -5 is clamped to 0. That makes
        ' 13 steps of 50 ms, blocking the calling thread for about 650 ms.
        While Val > 0
            Val = Val - 20
            If Val < 0 Then Val = 0
            TB.ForeColor = Color.FromArgb(Val, Val, Val)
            TB.Update()

            Thread.Sleep(50)
        End While
    End Sub

    Public Sub UpdateTranslation(ByRef LngObj As ClsLanguage)
        Dim TitleA As String = LngObj.GetText("Intro_Export_Title_01", "Save")
        Dim TitleB As String = LngObj.GetText("Intro_Export_Title_02", "Print & Mail")
        Dim TitleC As String = LngObj.GetText("Intro_Export_Title_03", "Export-profiles")
        Dim TitleD As String = LngObj.GetText("Intro_Export_Title_04", "Auto-delete")

        Dim TippA As String = LngObj.GetText("Intro_Export_Tipp_01", "Selected documents can be saved anytime with a simple double click. The Save-Dialog uses the document name as default file-name and allows to select the target folder.")
        Dim TippB As String = LngObj.GetText("Intro_Export_Tipp_02", "It's also very easy to create a copy by using the Print Button or to send a document by mail.")
        Dim TippC As String = LngObj.GetText("Intro_Export_Tipp_03", "For repeating procedures some Export-Profiles can be created. For a fast usage, even the file format can be predfined - so the whole export without further request can be done with a simple double-click on the profile.")
        Dim TippD As String = LngObj.GetText("Intro_Export_Tipp_04", "To reduce additional steps, the document will be automatically moved into the trash by default. If needed, the documents can be accessed anytime in the trash or the behaviour can be changed in the settings.")

        ' Clearing first keeps repeated translations from duplicating tips. The insert order gives
        ' indexes 0 to 3, which the highlight Select Case relies on.
        Me.TipsAndTricks.ClearTips()
        Me.TipsAndTricks.InsertTip(TitleA, TippA)
        Me.TipsAndTricks.InsertTip(TitleB, TippB)
        Me.TipsAndTricks.InsertTip(TitleC, TippC)
        Me.TipsAndTricks.InsertTip(TitleD, TippD)
    End Sub

    Private Sub HideRectObjects()
        PictureBox1.SuspendLayout()
        ' The old bitmap is disposed before it is replaced, since each call creates a new clone.
        PictureBox1.BackgroundImage.Dispose()
        PictureBox1.BackgroundImage = DirectCast(m_Image.Clone, Bitmap)
        PictureBox1.ResumeLayout()
    End Sub

    Private Sub TipsAndTricks_IndexChanged(ByVal NewIndex As Integer) Handles TipsAndTricks.IndexChanged
        HideRectObjects()

        Using Pen_Red As New Pen(Brushes.Red, 10)
        Using g As Graphics = Graphics.FromImage(PictureBox1.BackgroundImage)
            ' An index outside 0 to 3 leaves only the clean image.
            Select Case NewIndex
                Case 0 : g.DrawRectangle(Pen_Red, m_Rectangle_1)
                Case 1 : g.DrawRectangle(Pen_Red, m_Rectangle_2)
                Case 2 : g.DrawRectangle(Pen_Red, m_Rectangle_3)
                Case 3 : g.DrawRectangle(Pen_Red, m_Rectangle_4)
            End Select
        End Using
        End Using
        ' Drawing into the bitmap does not repaint the control, so an explicit refresh is needed.
        PictureBox1.Refresh()
    End Sub
End Class
