Imports System.IO
Imports System.Linq
Imports SceyeBarcodeConfiguration
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' APPDATA is process-wide, so its old value is kept here and put back in Dispose; the assembly
    ''' attribute that turns off parallel tests keeps two tests from redirecting it at once.
    ''' </summary>
    Private ReadOnly m_oldAppData As String = Environment.GetEnvironmentVariable("APPDATA")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder and starts with
    ''' no configuration file.
    ''' </summary>
    Private ReadOnly m_appData As String = NewTempFolder()

    Public Sub New()
        ' This has to run before any Form1 is built, so that the form's configuration path ends up
        ' under the test folder.
        Environment.SetEnvironmentVariable("APPDATA", m_appData)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("APPDATA", m_oldAppData)
    End Sub

    Private ReadOnly Property ConfigFile As String
        Get
            ' The tests expect the form to read and write this path, and check this file directly.
            Return Path.Combine(m_appData, "Telratro", "BarcodeConfiguration", "Config.txt")
        End Get
    End Property

    Private Shared Function Open() As Form1
        Dim f As New Form1()
        f.Show()
        ' Pumping after Show lets the form finish what it does when it is shown, such as creating
        ' the folder and loading the file, before a test reads its state.
        Pump()
        Return f
    End Function

    Private Shared Function Rows(f As Form1) As String()
        ' Each grid row becomes its cell values joined by commas in column order, for example
        ' "QRCode,10,20,310,220", so a whole grid can be compared with one array.
        Return f.CtrlBarcodeConfiguration1.GridOptions.Rows.Cast(Of DataGridViewRow)().Select(
            Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    ''' <summary>Adds a type with the control's own controls, and a region when given.</summary>
    Private Shared Sub AddType(f As Form1, type As String, ParamArray region As Object())
        Dim c = f.CtrlBarcodeConfiguration1
        c.ComboType.Text = type
        c.ButtonAdd.PerformClick()
        For i As Integer = 0 To region.Length - 1
            ' Cell 0 holds the type, so the region values go into cells 1 to 4 of the last row,
            ' which is the row ButtonAdd just appended.
            c.GridOptions.Rows(c.GridOptions.Rows.Count - 1).Cells(i + 1).Value = region(i)
        Next
    End Sub

    <Fact>
    Public Sub StartCreatesTheFolderAndASavedEditIsThereAtTheNextStart()
        Dim f As Form1 = Open()
        Assert.True(Directory.Exists(Path.GetDirectoryName(ConfigFile)))
        Assert.Empty(Rows(f))
        Assert.False(f.CtrlBarcodeConfiguration1.IsDirty)

        AddType(f, "QRCode", 10, 20, 310, 220)
        AddType(f, "Code128")
        Assert.True(f.CtrlBarcodeConfiguration1.IsDirty)
        ' The answer is set up before the click because the confirmation box is modal; the list
        ' gets the box's caption.
        Dim seen = AnswerNextWindow("OK")
        f.Button1.PerformClick()
        Assert.Contains("Sceye barcode configuration", seen)
        Assert.False(f.CtrlBarcodeConfiguration1.IsDirty)
        f.Close()
        ' Because the save cleared IsDirty, Close disposes the form at once with no save prompt.
        Assert.True(f.IsDisposed, "a saved configuration closes without a prompt")

        Dim g As Form1 = Open()
        ' A type added with no region comes back with all four edges as 0.
        Assert.Equal({"QRCode,10,20,310,220", "Code128,0,0,0,0"}, Rows(g))
        g.Close()
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksCancelStaysYesSaves()
        Dim f As Form1 = Open()
        AddType(f, "EAN13")
        ' Cancel on the save prompt keeps the form open and writes nothing.
        Dim seen = AnswerNextWindow("Cancel")
        f.Close()
        Pump()
        Assert.Contains("Save changes", seen)
        Assert.False(f.IsDisposed)
        Assert.False(File.Exists(ConfigFile))

        ' Yes with a save that fails (Config.txt is a folder) warns and keeps the window and its changes
        Directory.CreateDirectory(ConfigFile)
        Dim warning As List(Of String) = Nothing
        ' The handler receives the prompt. It sets up the answer to the warning before it clicks
        ' Yes, because the warning opens while Yes is still being handled. The button is found by
        ' its text with the "&" accelerator mark removed.
        AnswerNextWindow("", Sub(box)
                                 warning = AnswerNextWindow("OK")
                                 AllControls(box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "").Contains("Yes")).PerformClick()
                             End Sub)
        f.Close()
        Pump()
        Assert.False(f.IsDisposed)
        Assert.Contains("Sceye barcode configuration", warning)
        Assert.True(f.CtrlBarcodeConfiguration1.IsDirty)
        Directory.Delete(ConfigFile)

        ' With the folder gone, Yes now saves, and the form closes.
        AnswerNextWindow("Yes")
        f.Close()
        Pump()
        Assert.True(f.IsDisposed)
        Assert.Contains("<Type>EAN13</Type>", File.ReadAllText(ConfigFile))
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAndNoDiscardsThem()
        Dim f As Form1 = Open()
        AddType(f, "EAN13")
        AnswerNextWindow("No")
        f.Close()
        Pump()
        Assert.True(f.IsDisposed)
        Assert.False(File.Exists(ConfigFile))
    End Sub

    <Fact>
    Public Sub RemovedRowsAndRowsWithoutATypeAreNotSavedAndBadEdgesCountAs0()
        Dim f As Form1 = Open()
        Dim c = f.CtrlBarcodeConfiguration1
        AddType(f, "Code39")
        AddType(f, "PDF417", "x", 5, 50, 60)
        AddType(f, "Aztec")
        ' A type of only a space counts as no type, so this Code39 row is not saved.
        c.GridOptions.Rows(0).Cells(0).Value = " "
        c.GridOptions.ClearSelection()
        ' Only row 2 (Aztec) is selected, so ButtonRemove removes just that row.
        c.GridOptions.Rows(2).Selected = True
        c.ButtonRemove.PerformClick()
        ' SaveToFile returns 0 on success.
        Assert.Equal(0, c.SaveToFile(ConfigFile))

        Assert.Equal(0, c.LoadFromFile(ConfigFile))
        ' Only PDF417 is left, and its unparsable first edge "x" comes back as 0.
        Assert.Equal({"PDF417,0,5,50,60"}, Rows(f))
        Assert.False(c.IsDirty)
        f.Close()
    End Sub

    <Fact>
    Public Sub AFileThatCannotBeReadOrWrittenGivesMinus1()
        Dim f As Form1 = Open()
        Dim c = f.CtrlBarcodeConfiguration1
        ' Content that is not XML makes LoadFromFile return -1 and leaves the grid empty.
        File.WriteAllText(ConfigFile, "not xml")
        Assert.Equal(-1, c.LoadFromFile(ConfigFile))
        Assert.Empty(Rows(f))

        AddType(f, "Code93")
        ' A folder path cannot be written, so the save returns -1 and the changes stay unsaved.
        Assert.Equal(-1, c.SaveToFile(Path.GetDirectoryName(ConfigFile)))
        Assert.True(c.IsDirty)
        ' No answers the close prompt, so the form closes without writing.
        AnswerNextWindow("No")
        f.Close()
    End Sub

End Class
