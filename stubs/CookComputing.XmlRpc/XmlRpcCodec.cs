// Stand-in for CookComputing.XmlRpc (XML-RPC.NET): the XML-RPC message format (values, methodCall,
// methodResponse, fault), shared by the client stand-in here and the server stand-in stubs/XmlRpcServer.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace CookComputing.XmlRpc
{
    internal static class XmlRpcCodec
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        /// <summary>A value element: int, string, boolean, double, array (any .NET array) and struct (a dictionary by member name).</summary>
        public static XElement Value(object v)
        {
            XElement inner;
            // DateTime and byte[], which XML-RPC.NET sends as dateTime.iso8601 and base64, throw
            // NotSupportedException here.
            switch (v)
            {
                case string s: inner = new XElement("string", s); break;
                case int i: inner = new XElement("int", i.ToString(Inv)); break;
                case bool b: inner = new XElement("boolean", b ? "1" : "0"); break;
                case double d: inner = new XElement("double", d.ToString("R", Inv)); break;
                case IDictionary<string, object> st:
                    inner = new XElement("struct", st.Select(m => new XElement("member", new XElement("name", m.Key), Value(m.Value))));
                    break;
                case Array a: inner = new XElement("array", new XElement("data", a.Cast<object>().Select(Value))); break;
                default: throw new NotSupportedException("XML-RPC cannot carry " + (v == null ? "a null value" : "a value of type " + v.GetType()));
            }
            return new XElement("value", inner);
        }

        /// <summary>Reads a value element into int, string, bool, double, object[] (array) or Dictionary (struct).</summary>
        public static object Read(XElement value)
        {
            var inner = value.Elements().FirstOrDefault();
            if (inner == null) return value.Value; // no type element: a string
            string text = inner.Value.Trim();
            // dateTime.iso8601 and base64, which XML-RPC.NET decodes, fall to the default branch
            // here and throw FormatException.
            switch (inner.Name.LocalName)
            {
                case "string": return inner.Value;
                case "int": case "i4": return int.Parse(text, NumberStyles.AllowLeadingSign, Inv);
                case "boolean": return text == "1";
                case "double": return double.Parse(text, NumberStyles.Float, Inv);
                case "array": return (inner.Element("data")?.Elements("value") ?? Enumerable.Empty<XElement>()).Select(Read).ToArray();
                case "struct":
                    var st = new Dictionary<string, object>();
                    foreach (var m in inner.Elements("member")) st[(string)m.Element("name")] = Read(m.Element("value"));
                    return st;
                default: throw new FormatException("unsupported XML-RPC type <" + inner.Name.LocalName + ">");
            }
        }

        public static string Text(XElement root) => "<?xml version=\"1.0\"?>" + root.ToString(SaveOptions.DisableFormatting);

        public static string Call(string method, object[] args) =>
            Text(new XElement("methodCall", new XElement("methodName", method),
                new XElement("params", args.Select(a => new XElement("param", Value(a))))));

        public static string Response(object result) =>
            Text(new XElement("methodResponse", new XElement("params", new XElement("param", Value(result)))));

        public static string Fault(int code, string message) =>
            Text(new XElement("methodResponse", new XElement("fault", Value(new Dictionary<string, object> { ["faultCode"] = code, ["faultString"] = message }))));
    }
}
