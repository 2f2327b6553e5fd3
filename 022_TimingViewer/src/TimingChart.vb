''' <summary>
''' Draws a scrolling timing chart of timed items grouped into rows, with a collapsible legend
''' beside it and a list view that can be swapped in for the chart. Two timers drive it: one pulls
''' heartbeats and new items from the registry manager into TItems, and the other calls
''' RefreshTheChart, which redraws the legend when bRefreshLegend is set, prunes old items while
''' running and repaints PanelInnerChart. RefreshTheLegend stores each visible group's vertical
''' centre in DrawPosition, and the chart painter and both double-click handlers read it back, so
''' the legend must be laid out before bars can appear. ChartSpeed, in milliseconds per pixel, ties
''' the gridlines, bar positions and inner panel width together.
''' </summary>
Public Class TimingChart

    Private Declare Function ShowScrollBar Lib "user32" (ByVal hwnd As Long, _
                                                         ByVal wBar As Long, _
                                                         ByVal bShow As Long) As Long
    Private Const SB_HORZ As Integer = &H0
    Private Const SB_VERT As Integer = &H1
    Private Const SB_BOTH As Integer = &H3

    ''' <summary>
    ''' Activated while the control is visible and deactivated when it is hidden or disposed.
    ''' </summary>
    Dim TRegManager As New clsTimingRegistryManager
    Dim TGroups As New clsTimingGroups
    Dim TItems As New clsTimingItems

    Dim bShowListView As Boolean = False
    Dim bRefreshLegend As Boolean = False
    ''' <summary>
    ''' Milliseconds represented by one horizontal pixel; the radio buttons set it to 50, 25 or 10.
    ''' </summary>
    Dim ChartSpeed As Integer = 50
    Dim ChartRunning As Boolean = True
    ''' <summary>
    ''' Row height in the legend; each row's DrawPosition is its top plus half of this.
    ''' </summary>
    Dim MinHeight As Integer = 20
    Dim BlackPen As New Pen(Color.Black, 2)
    Dim MainFont As New Font("Arial", 8, FontStyle.Bold)
    Dim SubFont As New Font("Arial", 8, FontStyle.Italic)
    Dim drawFormat As New StringFormat()
    ''' <summary>
    ''' The instant the chart is drawn against; it is only updated while running, so pausing freezes
    ''' the picture.
    ''' </summary>
    Dim RunningTickCounter As Long

    Private Sub TimingChart_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        TRegManager.TC_Activate(False)
    End Sub

    Private Sub TimingChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PanelChart.HorizontalScroll.Enabled = True

        drawFormat.Alignment = StringAlignment.Near
        drawFormat.LineAlignment = StringAlignment.Center

        ' Checking RadioButton3 runs its handler, which sets ChartSpeed to 50 and sizes the inner
        ' panel.
        Timer_ReadRegistry.Enabled = True
        Timer_RefreshChart.Enabled = True

        RadioButton3.Checked = True

        ' DoubleBuffered is not public on Panel, so reflection enables it on PanelInnerChart to
        ' cut flicker on each repaint.
        Dim pi As System.Reflection.PropertyInfo = GetType(Panel).GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(PanelInnerChart, True, Nothing)
    End Sub

    Sub RefreshTheLegend()

        Dim NumGroups As Integer
        Dim NumSubGroups As Integer

        PanelLegend.Refresh()

        Dim g As Graphics = PanelLegend.CreateGraphics

        NumGroups = TGroups.Count

        NumSubGroups = 0
        Dim Numsubgroup As Integer = 0

        ' Counts groups whose GroupSubItem is False into NumSubGroups; only that count feeds the
        ' spacing.
        For Each group As clsTimingGroup In TGroups
            If group.GroupSubItem = True Then
                Numsubgroup += 1
            Else
                NumSubGroups += 1
            End If
        Next

        Dim totalGroups As Integer
        totalGroups = NumSubGroups + 1

        ' Spare height is shared as gaps before each top-level row plus one more. Example: height
        ' 200, five groups of which three are top-level: (200 - 5*20) / 4 = 25 pixels per gap.
        Dim SpacingLeftover As Double = (PanelLegend.Height - (NumGroups * MinHeight)) / totalGroups
        If SpacingLeftover < 0 Then SpacingLeftover = 0

        Dim CurrentPosition As Integer = 0
        Dim drawRect As RectangleF
        Dim CurrentHeight As Single
        Dim bCollapsed As Boolean = False
        For Each group As clsTimingGroup In TGroups

            If group.GroupSubItem = False Then
                CurrentPosition += SpacingLeftover
                ' Sub-items that follow are drawn only when this top-level group is expanded;
                ' sub-items before any top-level group stay hidden.
                bCollapsed = group.Expanded
            Else

                If bCollapsed = False Then
                    ' A DrawPosition of 0 marks the row as hidden; the chart skips such groups and
                    ' the hit tests ignore them.
                    group.DrawPosition = 0
                    Continue For
                End If

            End If

            Dim half As Double
            Dim TopOffset As Integer
            half = (MinHeight / 2)
            TopOffset = CurrentPosition + half


            Dim XStartOfItems = 5
            If group.GroupSubItem = True Then XStartOfItems = XStartOfItems + 5
            CurrentHeight = MinHeight
            drawRect = New RectangleF(XStartOfItems, CurrentPosition, 200, CurrentHeight)

            If group.GroupSubItem = False Then
                If group.Expanded = True Then
                    g.DrawString("[-] " & group.GroupName, MainFont, Brushes.Black, drawRect, drawFormat)
                Else
                    g.DrawString("[+] " & group.GroupName, MainFont, Brushes.Black, drawRect, drawFormat)
                End If
            Else
                g.DrawString(group.GroupName, SubFont, Brushes.Black, drawRect, drawFormat)
            End If


            CurrentPosition += MinHeight

            ' The row's vertical centre: with a gap of 25 the first top-level row sits at 25 and
            ' is centred at 35.
            group.DrawPosition = TopOffset

        Next

        g.Dispose()
        bRefreshLegend = False

    End Sub

    Sub RefreshTheChart()

        If bRefreshLegend = True Then
            RefreshTheLegend()
        End If

        If ChartRunning = True Then
            TItems.CleanOldItems()
        End If

        PanelInnerChart.Refresh()

    End Sub

    Sub Simulation()

        TItems.Simulation()

    End Sub

    ''' <summary>
    ''' Overridden without calling the base, so the control's own Paint event is never raised;
    ''' drawing happens in the panels' Paint handlers.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
    End Sub

    Private Sub UpdateChartWidth()
        PanelChart.HorizontalScroll.Value = 0

        ' The horizontal scroll bar's height is subtracted so the bar does not cover the bottom of
        ' the chart.
        PanelInnerChart.Height = PanelChart.Height - SystemInformation.HorizontalScrollBarHeight
        PanelInnerChart.Top = 0

        Dim PixelsPerSecond As Double
        Dim NewWidth As Integer
        ' Example: ChartSpeed 50 gives 20 pixels per second, so the panel is 1400 pixels wide and
        ' holds 70 seconds; at 10 it is 7000 pixels.
        PixelsPerSecond = 1000 / ChartSpeed
        NewWidth = PixelsPerSecond * 70

        PanelInnerChart.Width = NewWidth
        PanelInnerChart.Left = 0
    End Sub

    Private Sub TimingChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        UpdateChartWidth()
        ' A resize changes the legend height, so the row layout is redone on the next chart tick.
        bRefreshLegend = True
        PanelInnerChart.Refresh()
    End Sub

    Private Sub TimingChart_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            TRegManager.TC_Activate(True)
            ' The legend is relaid out only when at least one group is loaded.
            If TGroups.LoadGroups() > 0 Then
                bRefreshLegend = True
            End If
        Else
            TRegManager.TC_Activate(False)
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ChartSpeed = 50
        UpdateChartWidth()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ChartSpeed = 25
        UpdateChartWidth()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ChartSpeed = 10
        UpdateChartWidth()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Running.CheckedChanged
        ChartRunning = CB_Running.Checked
    End Sub

    Private Sub PanelInnerChart_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles PanelInnerChart.DoubleClick
        Dim ClickPosition As Point
        ' The click is mapped through PanelLegend's coordinates, so its Y lines up with the
        ' DrawPosition values set by the legend.
        ClickPosition = PanelLegend.PointToClient(Control.MousePosition)
        Dim Dif As Integer

        If bShowListView = False Then
            bShowListView = True
            PanelInnerChart.Visible = False
            LV_Items.Visible = True
            LV_Items.Dock = DockStyle.Fill
            CB_Running.Checked = False

            For Each group As clsTimingGroup In TGroups
                Dif = group.DrawPosition - ClickPosition.Y
                If Dif < 0 Then Dif = Dif * -1
                ' Rows within 6 pixels of the click match; FillList clears the list each call, so
                ' when several rows match only the last one's items remain.
                If Dif < 6 AndAlso group.DrawPosition <> 0 Then
                    FillList(group.GroupID)
                End If
            Next

        End If
    End Sub

    Private Sub PanelInnerChart_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelInnerChart.Paint
        If bShowListView = True Then Exit Sub

        ' While running, the view is pinned to the right edge, where the newest time is drawn, and
        ' scrolling is disabled.
        If ChartRunning = True Then
            RunningTickCounter = Now.Ticks
            Dim NewScrollValue As Integer
            NewScrollValue = PanelInnerChart.Width - PanelChart.Width
            If NewScrollValue < 0 Then NewScrollValue = 0
            PanelChart.HorizontalScroll.Value = NewScrollValue
            PanelChart.HorizontalScroll.Enabled = False
        Else
            PanelChart.HorizontalScroll.Enabled = True
        End If

        Dim RunningTime As TimeSpan

        Dim bTimeRemaining As Boolean
        bTimeRemaining = True
        Dim x As Integer
        x = 0

        Dim SecViewWidth As Double
        Dim PenPosition As Integer

        SecViewWidth = 1000 / ChartSpeed

        RunningTime = New TimeSpan(RunningTickCounter)
        ' Milliseconds is the 0-999 part of the instant, so the gridlines shift with time.
        ' Example: ChartSpeed 50 and 500 ms give PenPosition 10; at width 1400 the lines fall at
        ' 1390, 1370, 1350 and so on.
        PenPosition = RunningTime.Milliseconds / ChartSpeed

        Dim DrawX As Integer
        DrawX = 0

        ' One white line per second, going leftwards until a position falls below zero.
        While bTimeRemaining

            DrawX = (PanelInnerChart.Width - ((SecViewWidth * x) + (PenPosition)))

            If DrawX < 0 Then
                bTimeRemaining = False
            Else
                e.Graphics.DrawLine(Pens.White, DrawX, 0, DrawX, PanelInnerChart.Height)
            End If

            x += 1
        End While

        Dim sttime As TimeSpan
        Dim entime As TimeSpan

        For Each item As clsTimingItem In TItems
            ' Age of the item's start; items starting after the snapshot are skipped by the check
            ' below.
            sttime = New TimeSpan(RunningTickCounter - item.ItemStart)

            If sttime.TotalMilliseconds > 0 Then

                Dim TGroup As clsTimingGroup
                TGroup = TGroups.GetGroup(item.GroupID)

                If Not TGroup Is Nothing Then

                    ' An item with ItemEnd 0 is still open and its bar reaches the right edge; an
                    ' end later than the snapshot is clamped to the edge as well.
                    If item.ItemEnd = 0 Then
                        entime = New TimeSpan(0)
                    Else
                        entime = New TimeSpan(RunningTickCounter - item.ItemEnd)
                    End If

                    If entime.TotalMilliseconds < 0 Then entime = New TimeSpan(0)

                    If TGroup.DrawPosition <> 0 Then
                        Try
                            Dim offsetHeight As Integer
                            offsetHeight = TGroup.DrawPosition + item.Offset

                            ' Example: width 1400, ChartSpeed 50, start 3000 ms ago and end 1000
                            ' ms ago give left 1340 and width 1380 - 1340 = 40.
                            Dim rectLeft As Integer = PanelInnerChart.Width - (sttime.TotalMilliseconds / ChartSpeed)
                            Dim rectWidth As Integer = PanelInnerChart.Width - (entime.TotalMilliseconds / ChartSpeed) - rectLeft

                            ' Each bar is 4 pixels tall, placed at the group's row centre plus the
                            ' item's Offset.
                            e.Graphics.FillRectangle(TGroup.Brush, rectLeft, offsetHeight, rectWidth, 4)

                        Catch ex As Exception

                        End Try

                    End If
                End If
            End If

        Next


    End Sub

    Private Sub Timer_ReadRegistry_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ReadRegistry.Tick
        ' Heartbeats are checked before new items are loaded; both calls are given the group
        ' collection.
        TItems.CheckForHeartbeats(TGroups)
        TItems.LoadNewItems(TGroups)
    End Sub

    Private Sub Timer_RefreshChart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_RefreshChart.Tick
        RefreshTheChart()
    End Sub

    Private Sub PanelLegend_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles PanelLegend.DoubleClick
        Dim ClickPosition As Point
        ClickPosition = PanelLegend.PointToClient(Control.MousePosition)

        ' Only top-level rows toggle, using the same 6-pixel hit test as the chart; the redraw
        ' waits for the next chart tick.
        For Each group As clsTimingGroup In TGroups

            If group.GroupSubItem = False Then
                Dim Dif As Integer
                Dif = group.DrawPosition - ClickPosition.Y
                If Dif < 0 Then Dif = Dif * -1

                If Dif < 6 Then
                    If group.Expanded = True Then
                        group.Expanded = False
                    Else
                        group.Expanded = True
                    End If

                    bRefreshLegend = True
                End If

            End If

        Next

    End Sub

    Private Sub PanelLegend_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelLegend.Paint


    End Sub

    Private Sub Timer_UpdateWithDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_UpdateLegend.Tick
        ' Forces a periodic legend relayout and sends a heartbeat through the registry manager.
        bRefreshLegend = True
        TRegManager.TC_Heartbeat_Update()
    End Sub

    ''' <summary>
    ''' A GroupID of 0 lists every item; otherwise only that group's items are listed. Columns are
    ''' group, item ID, start ticks, end ticks and duration in milliseconds.
    ''' </summary>
    Private Sub FillList(Optional ByVal GroupID As Integer = 0)

        LV_Items.Items.Clear()
        Dim NewItem As ListViewItem

        For Each Item As clsTimingItem In TItems
            If GroupID = 0 Or GroupID = Item.GroupID Then
                NewItem = LV_Items.Items.Add(CStr(Item.GroupID))
                NewItem.SubItems.Add(Item.ItemID)
                NewItem.SubItems.Add(CStr(Item.ItemStart))
                NewItem.SubItems.Add(CStr(Item.ItemEnd))

                Dim difference As Long = 0
                Dim NewTimeSpan As TimeSpan
                If Item.ItemEnd = 0 Then
                    ' Open items are measured against the current time rather than the frozen
                    ' chart snapshot.
                    NewTimeSpan = New TimeSpan(Now.Ticks - Item.ItemStart)
                Else
                    NewTimeSpan = New TimeSpan(Item.ItemEnd - Item.ItemStart)
                End If
                difference = NewTimeSpan.TotalMilliseconds

                NewItem.SubItems.Add(CStr(difference))

            End If

        Next


    End Sub

    ''' <summary>
    ''' Toggles between chart and list; entering the list pauses the chart and lists all groups, and
    ''' leaving it clears the list.
    ''' </summary>
    Private Sub Panel1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        If bShowListView = False Then
            bShowListView = True
            PanelInnerChart.Visible = False
            LV_Items.Visible = True
            LV_Items.Dock = DockStyle.Fill
            CB_Running.Checked = False
            FillList()
            Beep()
        Else
            bShowListView = False
            LV_Items.Visible = False
            PanelInnerChart.Visible = True
            LV_Items.Items.Clear()
        End If
        Button1.Visible = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        LV_Items.Items.Clear()
        ' Clears all timing items as well as the list, so the chart is empty on its next repaint.
        TItems.Clear()
    End Sub

End Class
