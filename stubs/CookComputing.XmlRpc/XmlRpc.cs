// Stand-in for CookComputing.XmlRpc (XML-RPC.NET client library), written from 015 XmlRpcNet's calls only:
// the attributes XmlRpcUrl and XmlRpcMethod, IXmlRpcProxy (Url, Timeout) and XmlRpcProxyGen.Create(Of T).
// The proxy sends each call of an interface method as an XML-RPC methodCall by HTTP POST to Url (default:
// the interface's XmlRpcUrl) within Timeout milliseconds and decodes the methodResponse into the method's
// return type (int, string, bool, double, arrays, structures by field name); a fault throws
// XmlRpcFaultException. Requests go through the default web proxy, so Mono's http_proxy setting applies;
// a request that would leave the machine is refused here.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Runtime.Serialization;
using System.Text;
using System.Xml.Linq;

namespace CookComputing.XmlRpc
{
    [AttributeUsage(AttributeTargets.Interface | AttributeTargets.Class)]
    public sealed class XmlRpcUrlAttribute : Attribute
    {
        public XmlRpcUrlAttribute(string uri) { Uri = uri; }
        public string Uri { get; }
    }

    /// <summary>Marks an interface method as an XML-RPC method of the same name.</summary>
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class XmlRpcMethodAttribute : Attribute
    {
    }

    public interface IXmlRpcProxy
    {
        string Url { get; set; }
        /// <summary>Milliseconds to wait for the answer (default 100000).</summary>
        int Timeout { get; set; }
    }

    /// <summary>The server answered with an XML-RPC fault.</summary>
    [Serializable] // the remoting proxy hands exceptions on serialized (Mono)
    public class XmlRpcFaultException : Exception
    {
        public XmlRpcFaultException(int faultCode, string faultString)
            : base("Server returned a fault exception: [" + faultString + "]")
        {
            FaultCode = faultCode;
            FaultString = faultString;
        }
        protected XmlRpcFaultException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            FaultCode = info.GetInt32("FaultCode");
            FaultString = info.GetString("FaultString");
        }
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue("FaultCode", FaultCode);
            info.AddValue("FaultString", FaultString);
        }
        public int FaultCode { get; }
        public string FaultString { get; }
    }

    public static class XmlRpcProxyGen
    {
        public static T Create<T>() => (T)new XmlRpcClientProxy(typeof(T)).GetTransparentProxy();
    }

    internal sealed class XmlRpcClientProxy : RealProxy
    {
        string _url;
        int _timeout = 100000;

        public XmlRpcClientProxy(Type t) : base(t)
        {
            _url = new[] { t }.Concat(t.GetInterfaces())
                .Select(i => i.GetCustomAttribute<XmlRpcUrlAttribute>()).FirstOrDefault(a => a != null)?.Uri;
        }

        public override IMessage Invoke(IMessage msg)
        {
            var call = (IMethodCallMessage)msg;
            try
            {
                return new ReturnMessage(Dispatch((MethodInfo)call.MethodBase, call.Args), null, 0, call.LogicalCallContext, call);
            }
            catch (Exception ex)
            {
                return new ReturnMessage(ex, call);
            }
        }

        object Dispatch(MethodInfo m, object[] args)
        {
            if (m.DeclaringType == typeof(IXmlRpcProxy))
            {
                switch (m.Name)
                {
                    case "get_Url": return _url;
                    case "set_Url": _url = (string)args[0]; return null;
                    case "get_Timeout": return _timeout;
                    case "set_Timeout": _timeout = (int)args[0]; return null;
                }
            }
            if (m.GetCustomAttribute<XmlRpcMethodAttribute>() == null)
                throw new NotSupportedException(m.Name + " is not an XML-RPC method");
            if (string.IsNullOrEmpty(_url)) throw new InvalidOperationException("Proxy has no Url");

            var req = (HttpWebRequest)WebRequest.Create(_url);
            // The stand-in sends only to this machine: to a loopback Url, or to the fixed hosts through the
            // proxy setting http_proxy=http://127.0.0.1:<port> that names the server stand-in stubs/XmlRpcServer.
            Uri via = req.Proxy?.GetProxy(req.RequestUri) ?? req.RequestUri;
            if (!via.IsLoopback)
                throw new WebException("No XML-RPC server on this machine is named for " + _url +
                    ": set http_proxy=http://127.0.0.1:<port> of stubs/XmlRpcServer", WebExceptionStatus.ConnectFailure);
            req.Method = "POST";
            req.ContentType = "text/xml";
            req.Timeout = _timeout;
            req.ReadWriteTimeout = _timeout;
            byte[] body = Encoding.UTF8.GetBytes(XmlRpcCodec.Call(m.Name, args));
            req.ContentLength = body.Length;
            using (Stream s = req.GetRequestStream()) s.Write(body, 0, body.Length);
            XElement root;
            using (var resp = req.GetResponse())
            using (Stream s = resp.GetResponseStream())
                root = XDocument.Load(s).Root;

            var fault = root.Element("fault");
            if (fault != null)
            {
                var f = (IDictionary<string, object>)XmlRpcCodec.Read(fault.Element("value"));
                throw new XmlRpcFaultException(Convert.ToInt32(f["faultCode"]), Convert.ToString(f["faultString"]));
            }
            var value = root.Element("params")?.Element("param")?.Element("value")
                ?? throw new FormatException("methodResponse holds no value");
            return To(XmlRpcCodec.Read(value), m.ReturnType);
        }

        /// <summary>Converts a decoded value into the declared type: arrays element by element, structs by field name.</summary>
        static object To(object v, Type t)
        {
            if (t == typeof(void)) return null;
            if (t.IsArray && v is object[] items)
            {
                var a = Array.CreateInstance(t.GetElementType(), items.Length);
                for (int i = 0; i < items.Length; i++) a.SetValue(To(items[i], t.GetElementType()), i);
                return a;
            }
            if (v is IDictionary<string, object> members && !t.IsPrimitive && t != typeof(string) && !t.IsArray)
            {
                object o = Activator.CreateInstance(t);
                foreach (var f in t.GetFields(BindingFlags.Public | BindingFlags.Instance))
                    if (members.TryGetValue(f.Name, out var x)) f.SetValue(o, To(x, f.FieldType));
                return o;
            }
            if (t.IsInstanceOfType(v)) return v;
            throw new InvalidCastException("response contains " + v.GetType().Name + " where " + t.Name + " is expected");
        }
    }
}
