''' <summary>
''' A screenshot shows one red-outlined region for each tip in its tips control. UpdateTranslation
''' rebuilds the tips in a fixed order, StartPresentation shows the first tip, and ButtonClick steps
''' forward or back. On every index change, the untouched copy saved at construction is restored and
''' the rectangle matching that index is outlined. Because the order of the tips sets the index,
''' each tip's position must match the rectangle that belongs to it.
''' </summary>
Public Class _3_landator

    Private m_Image As System.Drawing.Bitmap
    Private m_Rectangle_1 As System.Drawing.Rectangle
    Private m_Rectangle_2 As System.Drawing.Rectangle
    Private m_Rectangle_3 As System.Drawing.Rectangle
    Private m_Rectangle_4 As System.Drawing.Rectangle
    Private m_Rectangle_5 As System.Drawing.Rectangle
    Private m_oLandatorDataObject As clsSceyeDataObject

    Public Sub New()
        InitializeComponent()
        ' This is the pristine copy of the designer image. Every highlight starts again from it,
        ' so outlines never accumulate.
        m_Image = CType(PictureBox1.BackgroundImage.Clone, System.Drawing.Bitmap)
        ' The rectangles are in image pixel coordinates. Rectangles 1 to 5 match tip indexes 0 to
        ' 4 in the order UpdateTranslation inserts them.
        m_Rectangle_1 = New System.Drawing.Rectangle(680, 168, 312, 477)
        m_Rectangle_2 = New System.Drawing.Rectangle(0, 22, 999, 149)
        m_Rectangle_3 = New System.Drawing.Rectangle(261, 20, 270, 152)
        m_Rectangle_4 = New System.Drawing.Rectangle(674, 583, 319, 78)
        m_Rectangle_5 = New System.Drawing.Rectangle(681, 167, 305, 431)
    End Sub

    Private Sub _3_landator_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        HideRectObjects()
    End Sub

    Public Sub StartPresentation()
        PictureBox1.Update()

        TipsAndTricks.ShowFirstTip()

    End Sub

    Public Function ButtonClick(ByVal Cmd As String) As Boolean
        Dim NoError As Boolean = False
        ' The match is case-sensitive. Any other command, including an empty string, steps
        ' backwards.
        If Cmd = "Next" Then
            NoError = TipsAndTricks.ShowNext
        Else
            NoError = TipsAndTricks.ShowPrev
        End If

        ' The result is whatever the tips control returns for the step.
        ButtonClick = NoError
    End Function

    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)

        Dim Intro_landator_Title_01 As String = LngObj.GetText("Intro_landator_Title_01", "Scanning with landator")
        ' Titles 2 to 5 fall back to the key itself when no translation exists.
        Dim Intro_landator_Title_02 As String = LngObj.GetText("Intro_landator_Title_02", "Intro_landator_Title_02")
        Dim Intro_landator_Title_03 As String = LngObj.GetText("Intro_landator_Title_03", "Intro_landator_Title_03")
        Dim Intro_landator_Title_04 As String = LngObj.GetText("Intro_landator_Title_04", "Intro_landator_Title_04")
        Dim Intro_landator_Title_05 As String = LngObj.GetText("Intro_landator_Title_05", "Intro_landator_Title_05")


        Dim Intro_landator_Tipp_01 As String = LngObj.GetText("Intro_landator_Tipp_01", "The LIVE-preview is showing anything you place into the view area of landator. With activated Autocrop the corners will be highlighted. This will be used for straightening and cropping during the scan.")
        Dim Intro_landator_Tipp_02 As String = LngObj.GetText("Intro_landator_Tipp_02", "The landator-Panel offers all essential SCAN-MODES like Autoscan, the SCAN-SETTINGS to control the scan result as well as DEVICE SETTINGS to switch Light and Laser. ")
        Dim Intro_landator_Tipp_03 As String = LngObj.GetText("Intro_landator_Tipp_03", "The resolution as well as the filter settings have a major impact to the scan-quality while the color mode affects mainly the filesize. For simple documents we recommend: Black&White + 300dpi + Textfilter")
        Dim Intro_landator_Tipp_04 As String = LngObj.GetText("Intro_landator_Tipp_04", "To release a scan you just hit the Scan button or you can hit the space-bar on your keyboard.")
        Dim Intro_landator_Tipp_05 As String = LngObj.GetText("Intro_landator_Tipp_05", "Sometimes you just want to scan a part of maybe a newspaper. Simply draw a rectangle to the preview windows to create a manual selection. Another simple click removes the rectangle again.")

        ' The tips are cleared first so that a repeated language change replaces them instead of
        ' appending.
        TipsAndTricks.ClearTips()

        TipsAndTricks.InsertTip(Intro_landator_Title_01, Intro_landator_Tipp_01)
        TipsAndTricks.InsertTip(Intro_landator_Title_02, Intro_landator_Tipp_02)
        TipsAndTricks.InsertTip(Intro_landator_Title_03, Intro_landator_Tipp_03)
        TipsAndTricks.InsertTip(Intro_landator_Title_04, Intro_landator_Tipp_04)
        TipsAndTricks.InsertTip(Intro_landator_Title_05, Intro_landator_Tipp_05)

    End Sub

    Private Sub HideRectObjects()
        PictureBox1.SuspendLayout()
        ' The current bitmap, which may carry an outline, is disposed before it is replaced. A
        ' fresh clone is used so that m_Image itself is never drawn on.
        PictureBox1.BackgroundImage.Dispose()
        PictureBox1.BackgroundImage = CType(m_Image.Clone, System.Drawing.Image)
        PictureBox1.ResumeLayout()
    End Sub

    Private Sub TipsAndTricks_IndexChanged(NewIndex As Integer) Handles TipsAndTricks.IndexChanged
        HideRectObjects()

        Dim drawingPen As New Pen(Brushes.Red, 10)

        ' The drawing goes straight into the background bitmap, and the 10-pixel pen straddles
        ' each rectangle's edge. Any index outside 0 to 4 leaves the restored image clean.
        Using gr As Graphics = Graphics.FromImage(PictureBox1.BackgroundImage)
            Select Case NewIndex
                Case 0
                    gr.DrawRectangle(drawingPen, m_Rectangle_1)
                Case 1
                    gr.DrawRectangle(drawingPen, m_Rectangle_2)
                Case 2
                    gr.DrawRectangle(drawingPen, m_Rectangle_3)
                Case 3
                    gr.DrawRectangle(drawingPen, m_Rectangle_4)
                Case 4
                    gr.DrawRectangle(drawingPen, m_Rectangle_5)
            End Select

        End Using
        drawingPen.Dispose()
        ' Drawing into the bitmap does not invalidate the PictureBox, so it is refreshed
        ' explicitly.
        PictureBox1.Refresh()
    End Sub
End Class
