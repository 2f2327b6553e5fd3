Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports SceyeServiceSettingsEditor
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs the editor form in this process against its own settings file. xUnit builds a new
''' instance per test, so the constructor writes a fresh file and Dispose undoes the global changes.
''' PROGRAMDATA is process-wide, which is why the assembly switches off test parallelization.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly m_oldProgramData As String = Environment.GetEnvironmentVariable("PROGRAMDATA")
    ''' <summary>
    ''' The file lies two folders below a new temporary folder, and the constructor points
    ''' PROGRAMDATA at that top folder, so the program finds the file under its usual subfolder.
    ''' </summary>
    Private ReadOnly m_settingsFile As String = Path.Combine(NewTempFolder(), "SC_sceye_service", "ServiceSettings.json")

    Public Sub New()
        ' the camera service stand-in keeps its settings under PROGRAMDATA
        Environment.SetEnvironmentVariable("PROGRAMDATA", Path.GetDirectoryName(Path.GetDirectoryName(m_settingsFile)))
        ' File.WriteAllText does not create folders, so the subfolder has to exist first.
        Directory.CreateDirectory(Path.GetDirectoryName(m_settingsFile))
        ' Five settings, so the grid is expected to show five rows; the two Trapezoid_Current
        ' values 5 and 7 are what the trapezoid dialog later offers.
        File.WriteAllText(m_settingsFile, "{""OptimizeWhiteTuning_Param5"":""130"",""Binarize_New"":""0"",""Binarize_Param2"":""145"",""Trapezoid_Current_Ost"":""5"",""Trapezoid_Current_Nord"":""7""}")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the list first, because a disposed form leaves Application.OpenForms and
        ' would change the collection being walked; this also disposes forms of the other programs
        ' a test opened.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Environment.SetEnvironmentVariable("PROGRAMDATA", m_oldProgramData)
    End Sub

    ''' <summary>
    ''' Reads the file again on each call, so it shows what the form last wrote; an absent key gives
    ''' Nothing.
    ''' </summary>
    Private Function Stored(name As String) As String
        Return CStr(JObject.Parse(File.ReadAllText(m_settingsFile))(name))
    End Function

    ''' <summary>
    ''' Pump lets the form's load run before the caller asserts on the grid.
    ''' </summary>
    Private Shared Function Open() As Form1
        Dim f As New Form1()
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>
    ''' Name from the first column, value from the second; ToDictionary throws on a repeated name,
    ''' so duplicate rows fail the test.
    ''' </summary>
    Private Shared Function Shown(f As Form1) As Dictionary(Of String, String)
        Return f.DataGridView1.Rows.Cast(Of DataGridViewRow)().ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) CStr(r.Cells(1).Value))
    End Function

    ''' <summary>
    ''' Calls the protected On… method by reflection to raise the event as input would; the lookup
    ''' matches the exact argument type, so KeyEventArgs selects OnKeyDown(KeyEventArgs).
    ''' </summary>
    Private Shared Sub Raise(c As Control, method As String, e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub ListsEverySettingAndF5Reloads()
        Dim f As Form1 = Open()
        Assert.Equal("145", Shown(f)("Binarize_Param2"))
        Assert.Equal(5, f.DataGridView1.Rows.Count)
        Assert.False(f.Button2.Visible, "the trapezoid editor needs the /A switch")

        ' The file now holds one key, and after the reload the other four rows must be gone, so F5
        ' replaces the grid's rows rather than merging.
        File.WriteAllText(m_settingsFile, "{""Binarize_Param2"":""99""}")
        Raise(f, "OnKeyDown", New KeyEventArgs(Keys.F5))
        Assert.Equal({"Binarize_Param2"}, Shown(f).Keys.ToArray())
        Assert.Equal("99", Shown(f)("Binarize_Param2"))
    End Sub

    <Fact>
    Public Sub EditingAValueInPlaceSendsItAndReloadsWithoutACrash()
        Dim f As Form1 = Open()
        Dim grid As DataGridView = f.DataGridView1
        Dim row As Integer = Shown(f).Keys.ToList().IndexOf("Binarize_Param2")
        grid.CurrentCell = grid.Rows(row).Cells(1)
        grid.BeginEdit(True)
        grid.EditingControl.Text = "200"
        ' moving on, as the Down key does, commits the edit inside the grid's own events
        grid.CurrentCell = grid.Rows(row + 1).Cells(1)
        Pump()
        Assert.Equal("200", Stored("Binarize_Param2"))
        Assert.Equal("200", Shown(f)("Binarize_Param2"))
        ' Still five rows after the reload, and no exception escaped the grid's events.
        Assert.Equal(5, grid.Rows.Count)
    End Sub

    <Fact>
    Public Sub AddingAValueThroughTheDialogSendsIt()
        Dim f As Form1 = Open()
        ' This is registered before the click, because PerformClick does not return while the
        ' modal dialog is open; the helper's timer fills the dialog in while it is showing.
        AnswerNextWindow(Nothing, Sub(d)
                                      Dim dlg = DirectCast(d, frmAddValue)
                                      dlg.TextBox1.Text = "Extra_Setting"
                                      dlg.TextBox2.Text = "42"
                                      dlg.ButtonOK.PerformClick()
                                  End Sub)
        f.Button1.PerformClick()
        Assert.Equal("42", Stored("Extra_Setting"))
        Assert.Equal("42", Shown(f)("Extra_Setting"))

        ' cancelled, nothing is sent
        AnswerNextWindow(Nothing, Sub(d)
                                      DirectCast(d, frmAddValue).TextBox1.Text = "Other_Setting"
                                      DirectCast(d, frmAddValue).ButtonCancel.PerformClick()
                                  End Sub)
        f.Button1.PerformClick()
        Assert.Null(Stored("Other_Setting"))
    End Sub

    <Fact>
    Public Sub TrapezoidDialogSendsTheNewValuesThenDataReady()
        Dim f As Form1 = Open()
        ' PerformClick does nothing on a hidden button.
        f.Button2.Visible = True ' as the /A switch does
        Dim offered As New List(Of String)
        AnswerNextWindow(Nothing, Sub(d)
                                      Dim grid = DirectCast(d, frmEditTrapezoid).DataGridView1
                                      For Each r As DataGridViewRow In grid.Rows
                                          offered.Add(r.Cells(0).Value & "=" & r.Cells(1).Value & "/" & r.Cells(2).Value)
                                      Next
                                      ' Only the third column of the first row changes; the second
                                      ' row keeps its value.
                                      grid.Rows(0).Cells(2).Value = "9"
                                      DirectCast(d, frmEditTrapezoid).ButtonOK.PerformClick()
                                  End Sub)
        f.Button2.PerformClick()
        ' Each row reads name=second/third column. The names lose the Current_ part, and both
        ' columns start from the current value, e.g. Trapezoid_Current_Ost 5 gives
        ' Trapezoid_Ost=5/5.
        Assert.Equal({"Trapezoid_Ost=5/5", "Trapezoid_Nord=7/7"}, offered.ToArray())
        Assert.Equal("9", Stored("Trapezoid_Ost"))
        Assert.Equal("7", Stored("Trapezoid_Nord"))
        ' Both new values are written, the unchanged 7 included, and the ready flag is set to 1.
        Assert.Equal("1", Stored("Trapezoid_Data_Ready"))
        ' the service takes the values over once they are ready, and the reloaded grid shows it
        Assert.Equal("9", Shown(f)("Trapezoid_Current_Ost"))
    End Sub

    <Fact>
    Public Sub AChangeInOneProgramShowsInTheOthers()
        Dim editor As Form1 = Open()
        Dim corner As New ServiceSetting_SetCornerCorrection.Form1()
        corner.Show()
        Pump()
        Dim slider As TrackBar = AllControls(corner).OfType(Of TrackBar)().Single()
        slider.Value = 160
        ' Assigning Value raises no Scroll event, so OnScroll is invoked to run the form's scroll
        ' handling, which writes the file.
        Raise(slider, "OnScroll", EventArgs.Empty)
        Raise(editor, "OnKeyDown", New KeyEventArgs(Keys.F5))
        Assert.Equal("160", Shown(editor)("OptimizeWhiteTuning_Param5"))

        Dim grid As DataGridView = editor.DataGridView1
        ' The cell value is set directly, without an edit session, and must still reach the file.
        grid.Rows(Shown(editor).Keys.ToList().IndexOf("Binarize_Param2")).Cells(1).Value = "201"
        Pump()
        ' This form reads the file when it opens, so it is created only after the editor's write.
        Dim binarize As New ServiceSetting_NewBinarize.Form1()
        binarize.Show()
        Pump()
        Assert.Equal("201", AllControls(binarize).OfType(Of TrackBar)().Single().Value.ToString())
    End Sub

End Class
