Imports System.IO
Imports System.Net

''' <summary>
''' Starts the server stand-in bin/XmlRpcServer.exe on a free 127.0.0.1 port with its own data folder and
''' names it in http_proxy, the setting that sends the requests for 015's fixed hosts to it.
''' </summary>
Public Class ServerFixture
    Implements IDisposable

    Public ReadOnly Data As String = NewTempFolder()
    Private ReadOnly m_server As Process

    Public Sub New()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlRpcServer.exe")
        Dim info As New ProcessStartInfo("mono", $"""{exe}"" --port 0 --data ""{Data}""") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        m_server = Process.Start(info)
        Dim first As String = m_server.StandardOutput.ReadLine() ' XmlRpcServer listening on http://127.0.0.1:<port>/ ...
        Dim port As String = first.Split(":"c)(2).Split("/"c)(0)
        Dim t As New Threading.Thread(Sub() m_server.StandardOutput.ReadToEnd()) With {.IsBackground = True}
        t.Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy() ' Mono reads http_proxy once per process: read it again
        ' no test may go on unless the fixed addresses are sent to the stand-in
        For Each fixedUrl In {"http://www.rpc-server.example/xml_rpc/device.php", "http://203.0.113.10/xml_rpc/sphere_update.php"}
            Dim via As Uri = WebRequest.DefaultWebProxy.GetProxy(New Uri(fixedUrl))
            If via.Authority <> "127.0.0.1:" & port Then Throw New InvalidOperationException("http_proxy is not honoured: " & via.ToString())
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_server.Kill()
        m_server.WaitForExit()
    End Sub
End Class
