' TorriMex starts to its main window as users run it.
Imports Microsoft.Win32
Imports SC_MVCAM1Lib
Imports Xunit

Public Class Form1Tests

    Private Const DocsAndPagesKey As String = "Software\Telratro\sceye6\Sceye-DocsAndPages"

    ''' <summary>
    ''' A first start as users run it: no crash token and no version in the registry, so the
    ''' first-steps wizard opens modally and is closed. The camera and the engine refuse their keys:
    ''' the main window comes up with its ribbon, sidebar and favourites, scanning stays off and no
    ''' workspace is opened (settings keep their defaults), and the window idles once loaded. (Its own Form1, not the default instance other tests share; the
    ''' registry values and the environment are put back afterwards.)
    ''' </summary>
    <Fact>
    Public Sub Form1_FirstStart_LoadsMainWindowInReducedMode()
        Dim oldAppData As String = Environment.GetEnvironmentVariable("APPDATA")
        Dim appData As String = NewTempFolder()
        Dim oldAccept As Boolean = SimulatedCamera.AcceptLicenceForTests
        Dim oldValues As New Dictionary(Of String, Object)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(DocsAndPagesKey)
            For Each name As String In {"Running", "CurrentVersion"}
                oldValues(name) = key.GetValue(name)
                key.DeleteValue(name, False)
            Next
        End Using
        ' the single-instance mutex of a main window made earlier in this process is released once collected
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Environment.SetEnvironmentVariable("APPDATA", appData)
        SimulatedCamera.AcceptLicenceForTests = False

        Dim wizard As List(Of String) = AnswerNextWindow("", Sub(w) w.Close())
        Dim f As New Form1()
        Dim logoSizeChanges As Integer = 0
        AddHandler f.TLP_LogoAndVersion.SizeChanged, Sub() logoSizeChanges += 1
        Try
            f.Show()
            Assert.True(WaitFor(Function() wizard.Count > 0, 60000), "the first-steps wizard did not open")
            Pump(1500)
            ' the logo/version panel sized itself in a loop with its cell, keeping the window busy
            Assert.InRange(logoSizeChanges, 0, 10)

            Assert.True(f.Visible AndAlso f.MyAutoscanRibbon1.Visible)
            Assert.Equal(4, f.LV_Print_and_Email.Items.Count)
            Assert.True(f.LV_Favourites.Items.Count >= 1)
            Assert.NotEqual(3, f.CamControl1.GetConnectionStatus())
            Assert.False(f.Btn_Scan.Enabled)
            ' the engine refused its key: no workspace, settings fall back to their defaults
            Dim tb = CType(GetType(Form1).GetField("m_toolboxHelper", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), ToolboxHelper)
            tb.SetSetting("ProbeReducedMode", "1")
            Assert.Equal("0", tb.GetSetting("ProbeReducedMode", "0"))
        Finally
            f.Close()
            f.Dispose()
            Pump()
            Environment.SetEnvironmentVariable("APPDATA", oldAppData)
            SimulatedCamera.AcceptLicenceForTests = oldAccept
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(DocsAndPagesKey)
                For Each kv In oldValues
                    If kv.Value Is Nothing Then key.DeleteValue(kv.Key, False) Else key.SetValue(kv.Key, kv.Value)
                Next
            End Using
        End Try
    End Sub

End Class
