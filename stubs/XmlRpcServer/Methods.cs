// Stand-in for the vendor's XML-RPC servers that 015 XmlRpcNet calls: the methods of each service,
// written from 015's interfaces (XmlRpcDevice, XmlRpcLanguage, XmlRpcLicence, XmlRpcSphereUpdate).
// Files in the data folder:
//   devices.txt        one device a line: serial <TAB> target type <TAB> actual type
//   languages\<id>_<name>.lng   the language files; a file's date is its last write time
//   installations.txt  one SDK installation a line: security code <TAB> email <TAB> hash <TAB> SDK name
//   news\<id>_<language>_<licence name>.txt   the news texts
//   delay.txt          optional: every answer waits this many milliseconds (to try a client's timeout)
// Every licence method refuses, always: GetLicence and GetLicenceFile answer "", ActivateLicence
// {retVal -1, key ""}, CheckSphereLicenceCreated/Paid {retVal -1, licenceArray []}.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;

namespace XmlRpcServer
{
    sealed class Methods
    {
        const int NotFound = 1;
        readonly object _lock = new object();
        readonly Dictionary<string, Dictionary<string, Func<object[], object>>> _services;

        public string Folder { get; }

        public Methods(string folder)
        {
            Folder = folder;
            Directory.CreateDirectory(folder);
            Directory.CreateDirectory(Path.Combine(folder, "languages"));
            Directory.CreateDirectory(Path.Combine(folder, "news"));
            _services = new Dictionary<string, Dictionary<string, Func<object[], object>>>(StringComparer.OrdinalIgnoreCase)
            {
                ["device.php"] = new Dictionary<string, Func<object[], object>>
                {
                    ["CreateNewDevice"] = a => CreateNewDevice(Str(a, 2, 0), Str(a, 2, 1)),
                    ["GetCamTyp"] = a => GetCamTyp(Str(a, 3, 0), Str(a, 3, 1), Int(a, 3, 2)),
                    ["SetCamIstTyp"] = a => SetCamIstTyp(Str(a, 4, 0), Str(a, 4, 1), Int(a, 4, 2), Str(a, 4, 3)),
                },
                ["language.php"] = new Dictionary<string, Func<object[], object>>
                {
                    ["GetLngFileV2"] = a => GetLngFileV2(Str(a, 2, 0), Int(a, 2, 1)),
                    ["Check4LngUpdateV2"] = a => Check4LngUpdateV2(Str(a, 3, 0), Str(a, 3, 1), Str(a, 3, 2)),
                },
                ["licence.php"] = new Dictionary<string, Func<object[], object>>
                {
                    ["GetLicence"] = a => { Int(a, 3, 0); Int(a, 3, 1); Int(a, 3, 2); return ""; },
                },
                ["sphere_update.php"] = new Dictionary<string, Func<object[], object>>
                {
                    ["AddSphereInstallation"] = a => AddSphereInstallation(Str(a, 4, 0), Str(a, 4, 1), Str(a, 4, 2), Str(a, 4, 3)),
                    ["ActivateLicence"] = a =>
                    {
                        for (int i = 0; i < 5; i++) Str(a, 5, i);
                        return new Dictionary<string, object> { ["retVal"] = -1, ["key"] = "" };
                    },
                    ["CheckSphereLicenceCreated"] = a => { Str(a, 1, 0); return NoLicences(); },
                    ["CheckSphereLicencePaid"] = a => { Str(a, 1, 0); return NoLicences(); },
                    ["CheckSphereNews"] = a => CheckSphereNews(Str(a, 3, 0), Str(a, 3, 1), Str(a, 3, 2)),
                    ["GetNewsFile"] = a => GetNewsFile(Int(a, 1, 0)),
                    ["GetLicenceFile"] = a => { Str(a, 1, 0); return ""; },
                },
            };
        }

        public bool HasEndpoint(string endpoint) => _services.ContainsKey(endpoint);

        public object Invoke(string endpoint, string method, object[] args)
        {
            if (!_services[endpoint].TryGetValue(method, out var f))
                throw new Fault(-32601, "method " + method + " is not served by " + endpoint);
            lock (_lock) return f(args);
        }

        public void Delay()
        {
            string file = Path.Combine(Folder, "delay.txt");
            if (File.Exists(file) && int.TryParse(File.ReadAllText(file).Trim(), out int ms) && ms > 0) Thread.Sleep(ms);
        }

        static object Arg(object[] a, int count, int i, Type t)
        {
            if (a.Length != count) throw new Fault(-32602, "wrong parameters: " + count + " expected, " + a.Length + " given");
            if (!t.IsInstanceOfType(a[i])) throw new Fault(-32602, "wrong parameters: parameter " + (i + 1) + " must be " + (t == typeof(int) ? "int" : "string"));
            return a[i];
        }
        static string Str(object[] a, int count, int i) => (string)Arg(a, count, i, typeof(string));
        static int Int(object[] a, int count, int i) => (int)Arg(a, count, i, typeof(int));
        static string Clean(string s) => s.Replace('\t', ' ').Replace('\r', ' ').Replace('\n', ' ');

        // ---- device.php: device records (serial, target type, actual type)

        string DeviceFile => Path.Combine(Folder, "devices.txt");

        List<string[]> ReadDevices() =>
            File.Exists(DeviceFile)
                ? File.ReadAllLines(DeviceFile).Where(l => l.Trim().Length > 0).Select(l => (l + "\t\t").Split('\t').Take(3).ToArray()).ToList()
                : new List<string[]>();

        void WriteDevices(List<string[]> devices) => File.WriteAllLines(DeviceFile, devices.Select(d => string.Join("\t", d)));

        /// <summary>[serial, 0]: a new device with the next free serial and the given target type.</summary>
        int[] CreateNewDevice(string code, string type)
        {
            var devices = ReadDevices();
            int serial = devices.Select(d => int.TryParse(d[0], out int n) ? n : 0).DefaultIfEmpty(0).Max() + 1;
            devices.Add(new[] { serial.ToString(CultureInfo.InvariantCulture), Clean(type), "" });
            WriteDevices(devices);
            return new[] { serial, 0 };
        }

        /// <summary>[target type, actual type, error text]; the error text is blank when the serial is known.</summary>
        string[] GetCamTyp(string name, string password, int serial)
        {
            var d = ReadDevices().FirstOrDefault(x => x[0] == serial.ToString(CultureInfo.InvariantCulture));
            return d == null ? new[] { "", "", "unknown serial " + serial } : new[] { d[1], d[2], "" };
        }

        /// <summary>0 when the actual type of a known device was stored, -1 for an unknown serial.</summary>
        int SetCamIstTyp(string name, string password, int serial, string type)
        {
            var devices = ReadDevices();
            var d = devices.FirstOrDefault(x => x[0] == serial.ToString(CultureInfo.InvariantCulture));
            if (d == null) return -1;
            d[2] = Clean(type);
            WriteDevices(devices);
            return 0;
        }

        // ---- language.php: files languages\<id>_<name>.lng

        IEnumerable<(int id, string name, string file)> Languages() =>
            from f in Directory.GetFiles(Path.Combine(Folder, "languages"), "*.lng")
            let n = Path.GetFileNameWithoutExtension(f)
            let u = n.IndexOf('_')
            where u > 0 && int.TryParse(n.Substring(0, u), out _)
            select (int.Parse(n.Substring(0, u), CultureInfo.InvariantCulture), n.Substring(u + 1), f);

        /// <summary>[file text]; a fault for an unknown id.</summary>
        string[] GetLngFileV2(string code, int id)
        {
            var l = Languages().Where(x => x.id == id).Select(x => x.file).FirstOrDefault()
                ?? throw new Fault(NotFound, "no language file with id " + id);
            return new[] { File.ReadAllText(l) };
        }

        /// <summary>[id, 0] when the language's file is newer than the date, [id, -1] when not, [-1, -1] for an unknown language.</summary>
        int[] Check4LngUpdateV2(string code, string name, string date)
        {
            if (!DateTime.TryParse(date, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime since) &&
                !DateTime.TryParseExact(date, "dd.MM.yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, out since))
                throw new Fault(-32602, "wrong parameters: " + date + " is no date");
            var l = Languages().FirstOrDefault(x => x.name.Equals(name, StringComparison.OrdinalIgnoreCase));
            if (l.file == null) return new[] { -1, -1 };
            return new[] { l.id, File.GetLastWriteTime(l.file) > since ? 0 : -1 };
        }

        // ---- sphere_update.php: installations and news (the licence methods refuse, see the constructor)

        static Dictionary<string, object> NoLicences() =>
            new Dictionary<string, object> { ["retVal"] = -1, ["licenceArray"] = new string[0] };

        /// <summary>The installation's number (line in installations.txt); an installation already recorded keeps its number.</summary>
        int AddSphereInstallation(string code, string email, string hash, string sdk)
        {
            string file = Path.Combine(Folder, "installations.txt");
            var lines = File.Exists(file) ? File.ReadAllLines(file).ToList() : new List<string>();
            string key = string.Join("\t", Clean(email), Clean(hash), Clean(sdk));
            int i = lines.FindIndex(l => l.Substring(l.IndexOf('\t') + 1) == key);
            if (i >= 0) return i + 1;
            File.AppendAllLines(file, new[] { Clean(code) + "\t" + key });
            return lines.Count + 1;
        }

        IEnumerable<(int id, string language, string licence, string file)> News() =>
            from f in Directory.GetFiles(Path.Combine(Folder, "news"), "*.txt")
            let p = Path.GetFileNameWithoutExtension(f).Split(new[] { '_' }, 3)
            where p.Length == 3 && int.TryParse(p[0], out _)
            select (int.Parse(p[0], CultureInfo.InvariantCulture), p[1], p[2], f);

        /// <summary>{retVal: number of news, newsArray: their ids} for the licence name and language.</summary>
        Dictionary<string, object> CheckSphereNews(string email, string licence, string language)
        {
            int[] ids = News().Where(n => n.language.Equals(language, StringComparison.OrdinalIgnoreCase) &&
                                          n.licence.Equals(licence, StringComparison.OrdinalIgnoreCase))
                              .Select(n => n.id).OrderBy(x => x).ToArray();
            return new Dictionary<string, object> { ["retVal"] = ids.Length, ["newsArray"] = ids };
        }

        string GetNewsFile(int id) =>
            File.ReadAllText(News().Where(n => n.id == id).Select(n => n.file).FirstOrDefault()
                ?? throw new Fault(NotFound, "no news with id " + id));
    }
}
