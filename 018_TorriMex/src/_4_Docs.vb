''' <summary>
''' Runs a tutorial screen that shows five document-handling tips over a screenshot and frames the
''' screen regions for the current tip in red. The constructor keeps a clean copy of the designer's
''' background image and sets fixed highlight rectangles. UpdateTranslation fills TipsAndTricks with
''' localized tips, which StartPresentation and ButtonClick then step through. Each IndexChanged
''' event restores the clean image and draws that tip's rectangles on it.
''' </summary>
Public Class _4_Docs
    ''' <summary>
    ''' Untouched copy of the original background, never drawn on, used to wipe earlier highlights.
    ''' </summary>
    Private m_Image As Bitmap
    ''' <summary>
    ''' Rectangles are in image pixel coordinates; several are reused, for example rectangle 2 is
    ''' framed for tips 0, 3 and 4.
    ''' </summary>
    Private m_Rectangle_1 As Rectangle
    Private m_Rectangle_2 As Rectangle
    Private m_Rectangle_3 As Rectangle
    Private m_Rectangle_4 As Rectangle
    Private m_Rectangle_5 As Rectangle
    Private m_Rectangle_6 As Rectangle

    Private Sub _4_Docs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HideRectObjects()
    End Sub

    Public Sub StartPresentation()
        PictureBox1.Update()
        TipsAndTricks.ShowFirstTip()
    End Sub

    ''' <summary>
    ''' Any Cmd other than "Next" steps backward; the result is whatever TipsAndTricks returns.
    ''' </summary>
    Public Function ButtonClick(Cmd As String) As Boolean
        Dim Result As Boolean = False
        If Cmd = "Next" Then
            Result = TipsAndTricks.ShowNext
        Else
            Result = TipsAndTricks.ShowPrev
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Fades the text from white to black: CVal goes 235, 215 … 15, then -5 is clamped to 0, which
    ''' is 13 steps of 50 ms, about 650 ms, blocking the calling thread.
    ''' </summary>
    Private Sub PresentTextbox(TB As TextBox)
        TB.ForeColor = Color.White
        TB.Visible = True
        Dim CVal As Integer = 255
        While CVal > 0
            CVal -= 20
            If CVal < 0 Then CVal = 0
            TB.ForeColor = Color.FromArgb(CVal, CVal, CVal)
            TB.Update()
            System.Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' The second GetText argument is the English fallback text. ClearTips runs first so a repeated
    ''' call replaces the tips instead of appending them, and the insertion order fixes indexes 0 to
    ''' 4 used in TipsAndTricks_IndexChanged.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)
        Dim Title_01 As String = LngObj.GetText("Intro_Docs_Title_01", "Documents")
        Dim Title_02 As String = LngObj.GetText("Intro_Docs_Title_02", "Docs-Panel")
        Dim Title_03 As String = LngObj.GetText("Intro_Docs_Title_03", "Drag&Drop")
        Dim Title_04 As String = LngObj.GetText("Intro_Docs_Title_04", "Open files")
        Dim Title_05 As String = LngObj.GetText("Intro_Docs_Title_05", "Mix&Match")

        Dim Tipp_01 As String = LngObj.GetText("Intro_Docs_Tipp_01", "Documents contain pages - a single page or multiple pages. Any new scanned page will be added to the currently selected document.")
        Dim Tipp_02 As String = LngObj.GetText("Intro_Docs_Tipp_02", "The Doc-Panel allows you to merge several documents or to split a document at the position of the selected page. In this case, the selected page will be the first page of the new document.")
        Dim Tipp_03 As String = LngObj.GetText("Intro_Docs_Tipp_03", "With Drag&Drop, the page order can be changes easily and pages can also be moved from one document to another.")
        Dim Tipp_04 As String = LngObj.GetText("Intro_Docs_Tipp_04", "PDF, TIF and JPG files can be loaded (imported) anytime and new scans can be added.")
        Dim Tipp_05 As String = LngObj.GetText("Intro_Docs_Tipp_05", "The Drag&Drop feature also works between files of different file-types (PDF, TIF, JPG) - we call this very special feature MIX&Match.")

        TipsAndTricks.ClearTips()
        TipsAndTricks.InsertTip(Title_01, Tipp_01)
        TipsAndTricks.InsertTip(Title_02, Tipp_02)
        TipsAndTricks.InsertTip(Title_03, Tipp_03)
        TipsAndTricks.InsertTip(Title_04, Tipp_04)
        TipsAndTricks.InsertTip(Title_05, Tipp_05)
    End Sub

    Private Sub HideRectObjects()
        PictureBox1.SuspendLayout()
        ' The old bitmap is disposed before it is replaced, and a fresh clone is assigned so later
        ' drawing never touches m_Image.
        PictureBox1.BackgroundImage.Dispose()
        PictureBox1.BackgroundImage = m_Image.Clone
        PictureBox1.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Highlights are redrawn on a clean copy each time, so only the current tip's frames show; an
    ''' index outside 0 to 4 leaves the image clean.
    ''' </summary>
    Private Sub TipsAndTricks_IndexChanged(NewIndex As Integer) Handles TipsAndTricks.IndexChanged
        HideRectObjects()
        Dim P As New Pen(Brushes.Red, 10)
        Using G As Graphics = Graphics.FromImage(PictureBox1.BackgroundImage)
            Select Case NewIndex
                Case 0
                    G.DrawRectangle(P, m_Rectangle_1)
                    G.DrawRectangle(P, m_Rectangle_2)
                    G.DrawRectangle(P, m_Rectangle_3)
                Case 1
                    G.DrawRectangle(P, m_Rectangle_4)
                Case 2
                    G.DrawRectangle(P, m_Rectangle_5)
                Case 3
                    G.DrawRectangle(P, m_Rectangle_6)
                    G.DrawRectangle(P, m_Rectangle_2)
                Case 4
                    G.DrawRectangle(P, m_Rectangle_2)
                    G.DrawRectangle(P, m_Rectangle_3)
                    G.DrawRectangle(P, m_Rectangle_5)
            End Select
        End Using
        P.Dispose()
        ' Drawing onto the bitmap in place does not repaint the PictureBox, so Refresh forces it.
        PictureBox1.Refresh()
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_Image = PictureBox1.BackgroundImage.Clone
        ' The first three rectangles share x and width and are stacked vertically.
        m_Rectangle_1 = New Rectangle(117, 169, 540, 155)
        m_Rectangle_2 = New Rectangle(117, 322, 540, 155)
        m_Rectangle_3 = New Rectangle(117, 482, 540, 155)
        m_Rectangle_4 = New Rectangle(1, 25, 999, 148)
        m_Rectangle_5 = New Rectangle(299, 505, 78, 104)
        m_Rectangle_6 = New Rectangle(0, 160, 116, 80)
    End Sub
End Class
