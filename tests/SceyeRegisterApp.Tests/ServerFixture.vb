Imports System.IO
Imports System.Net

''' <summary>
''' Starts the server stand-in bin/XmlRpcServer.exe on a free 127.0.0.1 port with its own data folder and
''' names it as the proxy, so the requests for 015's fixed hosts go to it.
''' </summary>
Public Class ServerFixture
    Implements IDisposable

    Public ReadOnly Data As String = NewTempFolder()
    Private ReadOnly m_server As Process

    Public Sub New()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlRpcServer.exe")
        m_server = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" --port 0 --data ""{Data}""") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim port As String = m_server.StandardOutput.ReadLine().Split(":"c)(2).Split("/"c)(0)
        Dim t As New Threading.Thread(Sub() m_server.StandardOutput.ReadToEnd()) With {.IsBackground = True}
        t.Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy() ' Mono reads http_proxy once per process: read it again
        Dim via As Uri = WebRequest.DefaultWebProxy.GetProxy(New Uri("http://www.rpc-server.example/xml_rpc/device.php"))
        If via.Authority <> "127.0.0.1:" & port Then Throw New InvalidOperationException("http_proxy is not honoured: " & via.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_server.Kill()
        m_server.WaitForExit()
    End Sub
End Class
