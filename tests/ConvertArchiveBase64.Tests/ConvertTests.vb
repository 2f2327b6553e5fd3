Imports System.IO
Imports System.Xml
Imports ConvertArchiveBase64
Imports Xunit

''' <summary>
''' Each test builds its own APPDATA tree and runs the built converter as a separate mono process,
''' so the file handling is checked end to end; only the last test calls Module1 directly.
''' </summary>
Public Class ConvertTests

    ''' <summary>
    ''' This is the expected encoded form: UTF-8 bytes to Base64. For example, "Test" gives
    ''' "VGVzdA==", and "ä" is checked through its two UTF-8 bytes rather than one character.
    ''' </summary>
    Private Shared Function B64(s As String) As String
        Return Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(s))
    End Function

    ''' <summary>Runs the built program as 018 does, with APPDATA pointing at the given folder.</summary>
    Private Shared Function RunConverter(appData As String, ParamArray args() As String) As Integer
        ' The exe path is quoted in case the base directory holds spaces. The arguments are joined
        ' with single spaces and not quoted, so each argument must be free of spaces.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ConvertArchiveBase64.exe") & """ " & String.Join(" ", args))
        psi.UseShellExecute = False
        ' With APPDATA pointed at the temp folder, the converter works on the tree that
        ' MakeArchive built for this test alone.
        psi.EnvironmentVariables("APPDATA") = appData
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' The test waits for exit before reading ExitCode, and before the files are read back
            ' right after.
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    Private Shared Sub Write(file As String, xml As String)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, xml)
    End Sub

    Private Shared Function Read(file As String, xpath As String) As String
        Dim doc As New XmlDocument()
        doc.Load(file)
        ' SelectSingleNode returns Nothing for a path that is not there, so a wrong XPath fails
        ' with a NullReferenceException rather than a failed assertion.
        Return doc.SelectSingleNode(xpath).InnerText
    End Function

    ''' <summary>
    ''' The fixture is an Archive_000 holding a document, a database.xml that must stay plain, page
    ''' B\P1.xml whose Detail001, Detail012 and Detail051 are expected encoded and Detail002 not,
    ''' and a Settings.xml. Beside it is a Trashbox with a document and its own Settings.xml.
    ''' </summary>
    Private Shared Function MakeArchive() As String
        Dim appData As String = NewTempFolder()
        Dim archive As String = Path.Combine(appData, "TorriMex", "Archive_000")
        Write(Path.Combine(archive, "Doc1.xml"), "<Document><Name>Rechnung</Name></Document>")
        Write(Path.Combine(archive, "database.xml"), "<Document><Name>skip</Name></Document>")
        Write(Path.Combine(archive, "B", "P1.xml"), "<Page><Details><Detail001>Seite eins</Detail001><Detail012>x</Detail012><Detail051>ä</Detail051><Detail002>plain</Detail002></Details></Page>")
        Write(Path.Combine(archive, "Settings.xml"), "<WorkspaceSettings><Settings><Autoname>Scan</Autoname><MandantenName>Firma</MandantenName></Settings></WorkspaceSettings>")
        Write(Path.Combine(appData, "TorriMex", "Trashbox", "Doc2.xml"), "<Document><Name>Alt</Name></Document>")
        Write(Path.Combine(appData, "TorriMex", "Trashbox", "Settings.xml"), "<WorkspaceSettings><Settings><Autoname>Trash</Autoname></Settings></WorkspaceSettings>")
        Return appData
    End Function

    <Fact>
    Public Sub ConvertEncodesNamesAndDetailsOfArchiveAndTrashbox()
        Dim appData As String = MakeArchive()
        Dim tm As String = Path.Combine(appData, "TorriMex")
        ' A single /convert argument is the run that is expected to convert and exit with 0.
        Assert.Equal(0, RunConverter(appData, "/convert"))

        Assert.Equal(B64("Rechnung"), Read(Path.Combine(tm, "Archive_000", "Doc1.xml"), "Document/Name"))
        Assert.Equal("skip", Read(Path.Combine(tm, "Archive_000", "database.xml"), "Document/Name"))
        Dim page As String = Path.Combine(tm, "Archive_000", "B", "P1.xml")
        Assert.Equal(B64("Seite eins"), Read(page, "Page/Details/Detail001"))
        Assert.Equal(B64("x"), Read(page, "Page/Details/Detail012"))
        Assert.Equal(B64("ä"), Read(page, "Page/Details/Detail051"))
        Assert.Equal("plain", Read(page, "Page/Details/Detail002"))
        Assert.Equal(B64("Scan"), Read(Path.Combine(tm, "Archive_000", "Settings.xml"), "WorkspaceSettings/Settings/Autoname"))
        Assert.Equal(B64("Firma"), Read(Path.Combine(tm, "Archive_000", "Settings.xml"), "WorkspaceSettings/Settings/MandantenName"))
        Assert.Equal(B64("Alt"), Read(Path.Combine(tm, "Trashbox", "Doc2.xml"), "Document/Name"))
        ' In the Trashbox only the document is expected encoded and its Settings.xml stays plain,
        ' unlike Archive_000 where Settings.xml is encoded too.
        Assert.Equal("Trash", Read(Path.Combine(tm, "Trashbox", "Settings.xml"), "WorkspaceSettings/Settings/Autoname"))
    End Sub

    <Fact>
    Public Sub AnyOtherCommandLineChangesNothing()
        Dim appData As String = MakeArchive()
        Dim doc As String = Path.Combine(appData, "TorriMex", "Archive_000", "Doc1.xml")
        ' No argument, a doubled /convert and an unknown switch must all exit 0 and leave every
        ' file as written. So conversion is expected only for exactly one /convert argument.
        Assert.Equal(0, RunConverter(appData))
        Assert.Equal(0, RunConverter(appData, "/convert", "/convert"))
        Assert.Equal(0, RunConverter(appData, "/other"))
        Assert.Equal("Rechnung", Read(doc, "Document/Name"))
    End Sub

    <Fact>
    Public Sub Base64FunctionsRoundTripOnlyWithFlagOne()
        ' Flag "1" encodes or decodes and "0" hands the text back as given. Text that is not
        ' Base64 comes back unchanged instead of throwing.
        Assert.Equal("VGVzdA==", Module1.SerializeToBase64("Test", "1"))
        Assert.Equal("Test", Module1.SerializeToBase64("Test", "0"))
        Assert.Equal("Grüße", Module1.DeSerializeFromBase64(Module1.SerializeToBase64("Grüße", "1"), "1"))
        Assert.Equal("VGVzdA==", Module1.DeSerializeFromBase64("VGVzdA==", "0"))
        Assert.Equal("not base64!", Module1.DeSerializeFromBase64("not base64!", "1"))
    End Sub

End Class
