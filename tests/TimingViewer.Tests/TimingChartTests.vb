Imports System.Reflection
Imports Microsoft.Win32
Imports TimingViewer
Imports TorriMex
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TimingChartTests
    Implements IDisposable

    Private ReadOnly m_form As Form1

    Public Sub New()
        ' The False argument makes a missing tree no error. Each test starts with no listed groups
        ' or stored viewer settings.
        Registry.CurrentUser.DeleteSubKeyTree("Software\Telratro\sceye6\sceye_monitor", False)
        m_form = New Form1()
        m_form.Show()
        Pump(300)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_form.Close()
        m_form.Dispose()
    End Sub

    Private ReadOnly Property Chart As TimingChart
        Get
            Return m_form.TimingChart1
        End Get
    End Property

    Private Shared Sub DoubleClick(c As Control)
        ' OnDoubleClick is protected. Invoking it through reflection raises DoubleClick with its
        ' handlers, as a user's double-click would.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>The rows of the item table (group, item, start, stop, time), opened over all items.</summary>
    Private Function ItemTable() As List(Of String())
        ' The first double-click opens the item table and the second closes it. The chart is left
        ' as it was, apart from the pause that opening causes (see the last test).
        DoubleClick(Chart.Panel1)
        Dim rows As New List(Of String())
        For Each item As ListViewItem In Chart.LV_Items.Items
            ' Each row holds its sub item texts in column order. Index 0 is the group, 1 the item
            ' id and 4 the time.
            rows.Add(item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
        Next
        DoubleClick(Chart.Panel1)
        Return rows
    End Function

    Private Shared Function ListedGroups() As String()
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Groups")
            ' The value names of TC_Groups are the group numbers the viewer has listed.
            Return key.GetValueNames()
        End Using
    End Function

    <Fact>
    Public Sub EntriesWrittenAsTorriMexWritesThemShowWithTheirGroups()
        ' the viewer switches the producer on and keeps its heartbeat fresh
        Dim producer As New clsTimingRegistryManager
        ' The viewer switched the producer on, so a fresh manager must already report itself
        ' active.
        Assert.True(producer.Is_TC_Active())
        Dim id As String = producer.CreateStartEntry(clsTimingRegistryManager.enumStartEntries.mainLoadImage)
        Threading.Thread.Sleep(50)
        producer.CreateEndEntry(clsTimingRegistryManager.enumStartEntries.mainLoadImage, id)
        Dim other As String = producer.CreateStartEntry(777)
        ' a heartbeat of a group that is listed nowhere opens an item of that group
        producer.Heartbeat(778)

        ' Three items are expected: the closed load-image entry, the open 777 entry and the item
        ' opened by the 778 heartbeat. EntriesAvailable becoming False shows the viewer consumed
        ' every entry.
        Assert.True(WaitFor(Function() producer.EntriesAvailable = False AndAlso ItemTable().Count = 3))
        Dim rows = ItemTable()
        Dim scan = rows.Single(Function(r) r(1) = id)
        Assert.Equal(CStr(CInt(clsTimingRegistryManager.enumStartEntries.mainLoadImage)), scan(0))
        ' Start and end are 50 ms apart. The lower bound of 40 leaves room for timer granularity
        ' and the upper bound catches a wrong unit.
        Assert.InRange(CLng(scan(4)), 40, 5000)
        Assert.Contains(rows, Function(r) r(0) = "777" AndAlso r(1) = other)
        ' an open item shows the time since its start
        Assert.InRange(CLng(rows.Single(Function(r) r(1) = other)(4)), 0, 60000)
        Assert.Contains(rows, Function(r) r(0) = "778")
        Assert.Contains("777", ListedGroups())
        Assert.Contains("778", ListedGroups())
        Assert.Contains(CStr(CInt(clsTimingRegistryManager.enumStartEntries.mainLoadImage)), ListedGroups())
        ' a sub item has the colour of its hundred: 777 is drawn like 700
        Dim groups = CType(GetType(TimingChart).GetField("TGroups", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Chart), clsTimingGroups)
        Assert.Equal(Color.DarkOrange, CType(groups.GetGroup(777).Brush, SolidBrush).Color)
    End Sub

    <Fact>
    Public Sub SpeedSetsTheWidthOf70SecondsAndPauseStopsFollowingTheNewest()
        Chart.RadioButton1.Checked = True
        ' Both widths cover 70 seconds. 7000 px is 100 px per second, and 2800 px is 40 px per
        ' second.
        Assert.Equal(7000, Chart.PanelInnerChart.Width)
        Chart.RadioButton2.Checked = True
        Assert.Equal(2800, Chart.PanelInnerChart.Width)

        Chart.CB_Running.Checked = False
        ' While paused, a scroll reset to 0 must survive a pump. Once running again, the chart
        ' scrolls back to the newest entries.
        Chart.PanelChart.HorizontalScroll.Value = 0
        Pump(200)
        Assert.Equal(0, Chart.PanelChart.HorizontalScroll.Value)
        Chart.CB_Running.Checked = True
        Assert.True(WaitFor(Function() Chart.PanelChart.HorizontalScroll.Value > 0, 2000))
    End Sub

    <Fact>
    Public Sub TheItemTableListsTheItemsAndClearEmptiesIt()
        Dim producer As New clsTimingRegistryManager
        producer.CreateStartEntry(777)
        Assert.True(WaitFor(Function() ItemTable().Count = 1))

        DoubleClick(Chart.Panel1)
        Assert.True(Chart.LV_Items.Visible)
        ' Opening the item table also pauses the chart.
        Assert.False(Chart.CB_Running.Checked)
        Assert.Equal(1, Chart.LV_Items.Items.Count)
        Chart.Button1.PerformClick()
        Assert.Equal(0, Chart.LV_Items.Items.Count)
        DoubleClick(Chart.Panel1)
        Assert.False(Chart.LV_Items.Visible)
        ' Reopening shows nothing, so Clear removed the items from the chart itself and not only
        ' from the list view.
        Assert.Empty(ItemTable())
    End Sub

End Class
