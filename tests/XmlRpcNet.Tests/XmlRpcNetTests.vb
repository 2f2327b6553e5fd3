Imports System.IO
Imports System.Net
Imports CookComputing.XmlRpc
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>015's public calls against the server stand-in (see ServerFixture).</summary>
Public Class XmlRpcNetTests
    Implements IClassFixture(Of ServerFixture)

    ''' <summary>
    ''' This is the data folder of the shared server fixture. Tests put devices.txt, language files,
    ''' news files and delay.txt here for the server to read.
    ''' </summary>
    Private ReadOnly m_data As String
    Private ReadOnly m_rpc As New Global.XmlRpcNet.XmlRpcNet()

    ''' <summary>
    ''' IClassFixture gives every test of the class the same ServerFixture. Entries written by one
    ''' test therefore stay visible to the tests that run after it.
    ''' </summary>
    Public Sub New(server As ServerFixture)
        m_data = server.Data
    End Sub

    <Fact>
    Public Sub CamTypeIsReadAndActualTypeSet()
        ' A line is the serial, a tab, the target type, a tab, and an empty actual type.
        ' AppendAllText keeps earlier entries.
        File.AppendAllText(Path.Combine(m_data, "devices.txt"), "12345678" & vbTab & "10R" & vbTab & vbLf)
        Dim soll As String = Nothing, ist As String = Nothing

        Assert.True(m_rpc.GetCamTyp("sceye", "pw", 12345678, soll, ist))
        Assert.Equal({"10R", ""}, {soll, ist})
        ' SetCamIstTyp fills the third column of that same line, which the file check below
        ' confirms.
        Assert.True(m_rpc.SetCamIstTyp("sceye", "pw", 12345678, "10X"))
        Assert.True(m_rpc.GetCamTyp("sceye", "pw", 12345678, soll, ist))
        Assert.Equal({"10R", "10X"}, {soll, ist})
        Assert.Contains("12345678" & vbTab & "10R" & vbTab & "10X", File.ReadAllLines(Path.Combine(m_data, "devices.txt")))
    End Sub

    <Fact>
    Public Sub UnknownSerialIsRefusedByGetAndSet()
        ' The outputs start as "x" to prove that a refused call still clears them to "".
        Dim soll As String = "x", ist As String = "x"
        Assert.False(m_rpc.GetCamTyp("sceye", "pw", 87654321, soll, ist))
        Assert.Equal({"", ""}, {soll, ist})
        Assert.False(m_rpc.SetCamIstTyp("sceye", "pw", 87654321, "10X"))
    End Sub

    <Fact>
    Public Sub CreateNewDeviceRegistersNextSerial()
        Dim first, second As Integer
        ' CreateNewDevice returns 0 on success and hands the new serial back through its last
        ' argument. Two calls in a row must give consecutive serials.
        Assert.Equal(0, m_rpc.CreateNewDevice("1901", "10S", first))
        Assert.Equal(0, m_rpc.CreateNewDevice("1901", "10M", second))
        Assert.Equal(first + 1, second)
        Dim soll As String = Nothing, ist As String = Nothing
        Assert.True(m_rpc.GetCamTyp("sceye", "pw", second, soll, ist))
        Assert.Equal({"10M", ""}, {soll, ist})
    End Sub

    <Fact>
    Public Sub LanguageFileIsServedAndUpdateFound()
        ' The file name carries the id 3 and the language name. Check4LngUpdateV2 later reports
        ' that same id.
        File.WriteAllText(Path.Combine(m_data, "languages", "3_Deutsch.lng"), "Button_OK=OK" & vbLf)
        Dim err As String = Nothing, id As Integer

        Assert.Equal("Button_OK=OK" & vbLf, m_rpc.GetLngFileV2("1901", 3, err))
        ' A date long before the file was written finds the update.
        Assert.True(m_rpc.Check4LngUpdateV2("1901", "Deutsch", "2000-01-01", id))
        Assert.Equal(3, id)
        ' Two days ahead stays after the file's date even near midnight, so no update is reported.
        Assert.False(m_rpc.Check4LngUpdateV2("1901", "Deutsch", Date.Today.AddDays(2).ToString("yyyy-MM-dd"), id))
    End Sub

    <Fact>
    Public Sub UnknownLanguageIdIsAFault()
        ' No file exists for id 99. The fault carries code 1 and names the id.
        Dim ex = Assert.Throws(Of XmlRpcFaultException)(Function() m_rpc.GetLngFileV2("1901", 99, Nothing))
        Assert.Equal(1, ex.FaultCode)
        Assert.Contains("99", ex.FaultString)
    End Sub

    <Fact>
    Public Sub SlowServerTimesOut()
        Dim delay As String = Path.Combine(m_data, "delay.txt")
        ' The value is the delay in milliseconds, and it is far longer than the 500 ms given to
        ' GetLicence below.
        File.WriteAllText(delay, "4000")
        Try
            Dim watch = Stopwatch.StartNew()
            Dim ex = Assert.Throws(Of WebException)(Function() m_rpc.GetLicence(1901 * 3, 1, 12345678, 500))
            Assert.Equal(WebExceptionStatus.Timeout, ex.Status)
            ' The lower bound shows the call waited for its timeout. The upper bound, below the
            ' 4000 ms delay, shows it did not wait for the reply.
            Assert.InRange(watch.ElapsedMilliseconds, 400, 3000)
        Finally
            ' The file is removed even when an assert fails, so later tests are not slowed.
            File.Delete(delay)
        End Try
    End Sub

    <Fact>
    Public Sub LicenceIsAlwaysRefused()
        Assert.Equal("", m_rpc.GetLicence(1901 * 7, 1, 12345678, 3000))
        Dim key As String = Nothing, licences As String() = Nothing
        ' A refused call still sets the output key to "" and returns -1. The Check calls below
        ' hand back an empty array, not Nothing.
        Assert.Equal(-1, m_rpc.ActivateLicence("1901", "ABCD-EFGH", "a@b.example", "hash", "pc", key))
        Assert.Equal("", key)
        Assert.Equal(-1, m_rpc.CheckSphereLicenceCreated("a@b.example", licences))
        Assert.Empty(licences)
        Assert.Equal(-1, m_rpc.CheckSphereLicencePaid("a@b.example", licences))
        Assert.Empty(licences)
        Assert.Equal("", m_rpc.GetLicenceFile("1"))
    End Sub

    <Fact>
    Public Sub InstallationsAndNewsAreKept()
        m_rpc.DebugOnline(False) ' the fixed IP address: answered by the stand-in too
        Dim n As Integer = m_rpc.AddSphereInstallation("1901", "a@b.example", "hash1", "SDK")
        Assert.True(n > 0)
        ' The same address and hash give the same number again, while a new hash gives the next
        ' one.
        Assert.Equal(n, m_rpc.AddSphereInstallation("1901", "a@b.example", "hash1", "SDK"))
        Assert.Equal(n + 1, m_rpc.AddSphereInstallation("1901", "a@b.example", "hash2", "SDK"))

        File.WriteAllText(Path.Combine(m_data, "news", "4_de_Sphere SDK.txt"), "Neu")
        File.WriteAllText(Path.Combine(m_data, "news", "5_en_Sphere SDK.txt"), "New")
        Dim ids As Integer() = Nothing
        ' Only the file whose name carries "de" matches, so one id, 4, comes back.
        Assert.Equal(1, m_rpc.CheckSphereNews("a@b.example", "Sphere SDK", "de", ids))
        Assert.Equal({4}, ids)
        Assert.Equal("Neu", m_rpc.GetNewsFile(4))
    End Sub
End Class
