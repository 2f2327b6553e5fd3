// Stand-in for the vendor's XML-RPC servers that 015 XmlRpcNet calls (…/xml_rpc/device.php, language.php,
// licence.php and sphere_update.php on fixed hosts). A console program that listens on 127.0.0.1 only and
// answers plain HTTP requests, also the absolute-URI requests that a client sends to it as its HTTP proxy
// (http_proxy=http://127.0.0.1:<port>), which is how the programs reach it in place of the fixed hosts.
//   XmlRpcServer.exe [--port N] [--data FOLDER]
// Port 8015 by default (0 = any free port); the first line on stdout names the port. The data folder
// (default %LOCALAPPDATA%\XmlRpcServer, else ./XmlRpcServer) holds the files described in Methods.cs.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml.Linq;
using CookComputing.XmlRpc;

namespace XmlRpcServer
{
    static class Program
    {
        static Methods _methods;

        static int Main(string[] args)
        {
            int port = 8015;
            string data = Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA") ?? ".", "XmlRpcServer");
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--data") data = args[i + 1];
                else { Console.Error.WriteLine("usage: XmlRpcServer [--port N] [--data FOLDER]"); return 2; }
            }
            _methods = new Methods(Path.GetFullPath(data));
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("XmlRpcServer listening on http://127.0.0.1:{0}/ data {1}",
                ((IPEndPoint)listener.LocalEndpoint).Port, _methods.Folder);
            Console.Out.Flush();
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                ThreadPool.QueueUserWorkItem(_ => Serve(client));
            }
        }

        /// <summary>One HTTP exchange per connection: POST of a methodCall, answered with a methodResponse.</summary>
        static void Serve(TcpClient client)
        {
            try
            {
                using (client)
                using (NetworkStream s = client.GetStream())
                {
                    string[] request = ReadLine(s).Split(' ');
                    var headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                    for (string line = ReadLine(s); line.Length > 0; line = ReadLine(s))
                    {
                        int colon = line.IndexOf(':');
                        if (colon > 0) headers[line.Substring(0, colon).Trim()] = line.Substring(colon + 1).Trim();
                    }
                    if (request.Length < 3) { Reply(s, "400 Bad Request", ""); return; }
                    // "/xml_rpc/device.php" or, through the proxy setting, "http://<fixed host>/xml_rpc/device.php"
                    string target = request[1];
                    string path = target.StartsWith("/") ? target : new Uri(target).AbsolutePath;
                    string endpoint = path.Substring(path.LastIndexOf('/') + 1);
                    if (!_methods.HasEndpoint(endpoint)) { Reply(s, "404 Not Found", "no XML-RPC service " + path); return; }
                    if (request[0] != "POST") { Reply(s, "405 Method Not Allowed", "POST an XML-RPC methodCall"); return; }
                    if (!headers.TryGetValue("Content-Length", out string len)) { Reply(s, "411 Length Required", ""); return; }
                    if (headers.TryGetValue("Expect", out string expect) && expect.Equals("100-continue", StringComparison.OrdinalIgnoreCase))
                        Write(s, "HTTP/1.1 100 Continue\r\n\r\n");
                    byte[] body = new byte[int.Parse(len)];
                    for (int n = 0, r; n < body.Length; n += r)
                        if ((r = s.Read(body, n, body.Length - n)) == 0) return;

                    _methods.Delay();
                    string answer;
                    try
                    {
                        XElement call = XDocument.Parse(Encoding.UTF8.GetString(body)).Root;
                        var args = new List<object>();
                        foreach (var p in call.Element("params")?.Elements("param") ?? new XElement[0])
                            args.Add(XmlRpcCodec.Read(p.Element("value")));
                        string name = ((string)call.Element("methodName") ?? "").Trim();
                        Console.WriteLine("{0} {1}", target.StartsWith("/") && headers.TryGetValue("Host", out string host) ? "http://" + host + target : target, name);
                        answer = XmlRpcCodec.Response(_methods.Invoke(endpoint, name, args.ToArray()));
                    }
                    catch (Fault f) { answer = XmlRpcCodec.Fault(f.Code, f.Message); }
                    catch (System.Xml.XmlException ex) { answer = XmlRpcCodec.Fault(-32700, "parse error: " + ex.Message); }
                    catch (FormatException ex) { answer = XmlRpcCodec.Fault(-32700, "parse error: " + ex.Message); }
                    catch (Exception ex) { answer = XmlRpcCodec.Fault(-32500, "server error: " + ex.Message); }
                    Reply(s, "200 OK", answer, "text/xml");
                }
            }
            catch (IOException) { } // the client gave up (timeout) or closed the connection
            catch (SocketException) { }
            catch (Exception ex) { Console.Error.WriteLine("bad request: " + ex.Message); }
        }

        static string ReadLine(Stream s)
        {
            var sb = new StringBuilder();
            for (int b = s.ReadByte(); b >= 0 && b != '\n'; b = s.ReadByte())
                if (b != '\r') sb.Append((char)b);
            return sb.ToString();
        }

        static void Reply(Stream s, string status, string text, string type = "text/plain")
        {
            byte[] body = Encoding.UTF8.GetBytes(text);
            Write(s, "HTTP/1.1 " + status + "\r\nContent-Type: " + type + "; charset=utf-8\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
            s.Write(body, 0, body.Length);
        }

        static void Write(Stream s, string text)
        {
            byte[] b = Encoding.ASCII.GetBytes(text);
            s.Write(b, 0, b.Length);
        }
    }

    /// <summary>An XML-RPC fault answer.</summary>
    sealed class Fault : Exception
    {
        public Fault(int code, string message) : base(message) { Code = code; }
        public int Code { get; }
    }
}
