// Stand-in for the document camera device behind SC_MVCAM1Lib (the camera's COM object). It "sees"
// the image files named by the environment variable SIMULATED_CAMERA_IMAGES (one image, or a folder
// whose images are taken in turn) and hands each capture over as the device does: CaptureProgress,
// the pixels in the shared memory "Sceye_OCX_NotifyImage" (layout of 020's modSharedMemAccess),
// NotifyImageReadyOnMemory/NotifyImageReadyOnMemory2 and, unless a handler set handled, the file
// and NotifyImageReady. It is driven by the wrapper AxSC_MVCAM1Lib.AxSC_MVCam1 (001).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace SC_MVCAM1Lib
{
    public class SimulatedCamera
    {
        public const string ImagesVariable = "SIMULATED_CAMERA_IMAGES";
        public const string SerialVariable = "SIMULATED_CAMERA_SERIAL";
        public const string NotifyImageMemory = "Sceye_OCX_NotifyImage";
        public const string PrescanMemory = "Landator_OCX_Prescan";
        /// <summary>USB product id of the camera (the "7750" in its device description).</summary>
        public const int ProductId = 0x7750;
        public const int Firmware = 530;

        // ---- the physical camera, shared by every control of the process ----
        private static readonly List<WeakReference> s_instances = new List<WeakReference>();
        private static bool s_plugged = true;
        private static bool s_armOpen = true;
        private static string s_serial;
        private static int s_nextImage;

        /// <summary>Test-only: accept the licence in InitCameraExt and RegisterUserLicence (no program sets it).</summary>
        public static bool AcceptLicenceForTests { get; set; }

        /// <summary>True while the camera is plugged in (USB).</summary>
        public static bool IsPlugged => s_plugged;
        public static bool IsArmOpen => s_armOpen;

        /// <summary>The identity "SC_" + generation + type letter + "_NNNN_NNNN" (16 chars); from SIMULATED_CAMERA_SERIAL until set.</summary>
        public static string SerialNumberString
        {
            get { return s_serial ?? Environment.GetEnvironmentVariable(SerialVariable) ?? "SC_53X_1000_2345"; }
            set { s_serial = value; }
        }

        /// <summary>The 8 digits of the serial number string, or 0 when it has none.</summary>
        public static int SerialNumber
        {
            get
            {
                string s = SerialNumberString;
                int n;
                return s.Length == 16 && int.TryParse(s.Substring(7, 4) + s.Substring(12, 4), out n) ? n : 0;
            }
        }

        /// <summary>Plugs the camera in: every control that had opened it connects again.</summary>
        public static void Plug() { s_plugged = true; ForEach(c => c.Reconnect()); }

        /// <summary>Pulls the camera's plug: every connected control loses it.</summary>
        public static void Unplug() { s_plugged = false; ForEach(c => c.Disconnect(false)); }

        /// <summary>Opens or closes the camera's arm (CamOpen / CamClosed).</summary>
        public static void SetArm(bool open)
        {
            s_armOpen = open;
            ForEach(c => { if (c.m_status == 3) { if (open) c.m_sink.CamOpen(); else c.m_sink.CamClosed(); } });
        }

        private static void ForEach(Action<SimulatedCamera> a)
        {
            List<SimulatedCamera> list;
            lock (s_instances)
            {
                s_instances.RemoveAll(w => !w.IsAlive);
                list = s_instances.Select(w => (SimulatedCamera)w.Target).Where(c => c != null).ToList();
            }
            list.ForEach(a);
        }

        /// <summary>The image files the camera sees, in the order they are taken.</summary>
        public static string[] ImageFiles()
        {
            string src = Environment.GetEnvironmentVariable(ImagesVariable);
            if (string.IsNullOrEmpty(src)) return new string[0];
            if (Directory.Exists(src))
            {
                string[] ext = { ".jpg", ".jpeg", ".png", ".bmp", ".tif", ".tiff", ".gif" };
                return Directory.GetFiles(src).Where(f => ext.Contains(Path.GetExtension(f).ToLowerInvariant()))
                    .OrderBy(f => f, StringComparer.Ordinal).ToArray();
            }
            return File.Exists(src) ? new[] { src } : new string[0];
        }

        // ---- one opened camera ----
        private readonly _DSC_MVCam1Events m_sink;
        private int m_status;
        private bool m_opened, m_live, m_paused;
        private int m_frames, m_objCounter;
        private string m_lastSerial = "", m_sceneSignature;
        private Bitmap m_view; private string m_viewKey;

        // settings, reported back by the Get… calls
        public int ColorMode = 1, SaveColorMode = 1, SaveDPI = 300, SaveAddParam, Filter, Compression;
        public int Brightness = 14, Contrast = 50, Laser, LED = 1, AutoDetection, AutoDetectionSensibility = 10;
        public bool AutoBrightness;
        public int WhiteBalance, Orientation, ShutterWidth = 100, Standby;
        public int Bookmode, BookmodeCutoff, BookLeft, BookTop, BookRight, BookBottom;
        public int SelLeft, SelRight, SelTop, SelBottom;
        public int[] PauseObject = new int[3], Animation = new int[2];
        public int[] ColorCorrection = new int[8];
        public string BarcodeConfiguration = "";
        public readonly Dictionary<int, int> SpecialFeatures = new Dictionary<int, int>();

        public SimulatedCamera(_DSC_MVCam1Events sink)
        {
            m_sink = sink;
            lock (s_instances) s_instances.Add(new WeakReference(this));
        }

        public int ConnectionStatus => m_status;
        /// <summary>The camera streams while live and, once connected, while auto detection watches for new objects.</summary>
        public bool Live => (m_live || m_status == 3 && AutoDetection >= 1) && !m_paused;

        /// <summary>Connects when the licence is accepted and the camera is plugged; else CamError.</summary>
        public void InitCameraExt(string licenceName, string licenceKey)
        {
            // No licence key is made for the simulated camera: every name/key pair is refused.
            if (!AcceptLicenceForTests) { m_sink.CamError(); return; }
            m_opened = true;
            Reconnect();
        }

        private void Reconnect()
        {
            if (!m_opened || !s_plugged || m_status == 3) return;
            m_status = 3;
            m_lastSerial = SerialNumberString;
            m_sink.ConnectionStatusChanged(0, 3);
            m_sink.Initialized();
            if (s_armOpen) m_sink.CamOpen();
        }

        private void Disconnect(bool exit)
        {
            if (exit) m_opened = false;
            if (m_status != 3) return;
            if (m_live) { m_live = false; m_sink.LiveStreamOff(); }
            m_status = 0;
            m_sink.ConnectionStatusChanged(3, 0);
        }

        public void ExitControl() => Disconnect(true);

        /// <summary>The control is gone: the camera forgets it without raising anything.</summary>
        public void Release()
        {
            m_opened = m_live = false; m_status = 0;
            lock (s_instances) s_instances.RemoveAll(w => w.Target == this || !w.IsAlive);
        }

        public void StartLive()
        {
            if (m_status != 3 || m_live) return;
            m_live = true; m_paused = false;
            m_sink.LiveStreamOn();
        }

        public void StopLive()
        {
            if (!m_live) return;
            m_live = false;
            m_sink.LiveStreamOff();
        }

        public void PauseStream() => m_paused = true;
        public void ProceedStream() => m_paused = false;
        public void PerformReset() { m_paused = false; m_objCounter = 0; m_sceneSignature = null; }

        /// <summary>One live frame: counts it and, with auto detection on, reports a changed scene as a new object.</summary>
        public void Tick()
        {
            if (m_status != 3 || !Live) return;
            m_frames++;
            // Unlike a physical camera, which can only compare what it sees, this stub detects a
            // new object from the file names and their last write times. Touching or replacing an
            // image file counts as a change even if its pixels stay the same. The first tick only
            // records the signature, and an empty file list never raises NewObjectDetected.
            string sig = string.Join("|", ImageFiles().Select(f => f + File.GetLastWriteTimeUtc(f).Ticks));
            if (m_sceneSignature != null && sig != m_sceneSignature && AutoDetection >= 1 && sig.Length > 0)
                m_sink.NewObjectDetected(1, ++m_objCounter, GetAutoBrightnessSteadyState(), 4);
            m_sceneSignature = sig;
        }

        /// <summary>The image the camera sees now (the one the next capture takes), or null.</summary>
        public Bitmap CurrentImage
        {
            get
            {
                string[] files = ImageFiles();
                if (files.Length == 0) return null;
                string f = files[s_nextImage % files.Length];
                string key = f + File.GetLastWriteTimeUtc(f).Ticks;
                if (key != m_viewKey)
                {
                    m_view?.Dispose(); m_view = null; m_viewKey = key;
                    try { m_view = Load(f); } catch (Exception) { }
                }
                return m_view;
            }
        }

        private static Bitmap Load(string file)
        {
            using (var fs = File.OpenRead(file))
            using (var img = Image.FromStream(fs))
            {
                var bmp = new Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb);
                using (var g = Graphics.FromImage(bmp)) g.DrawImage(img, 0, 0, img.Width, img.Height);
                return bmp;
            }
        }

        // ---- capture ----
        /// <summary>Mode of the last capture: 0 asynchronous, 1 synchronous, 3/4 the same with the shutter sound.</summary>
        public int LastCaptureMode = -1;
        public int GetLastFrameExt(string path, int mode) { LastCaptureMode = mode; return Capture(path); }
        public int GetLastFrameExt2(string path, int mode) { LastCaptureMode = mode; return Capture(path); }

        private int Capture(string path)
        {
            if (m_status != 3) return -1;
            string[] files = ImageFiles();
            if (files.Length == 0) { m_sink.CamError(); return -1; }
            m_sink.CaptureProgress(10);
            Bitmap image;
            try { image = Load(files[s_nextImage % files.Length]); }
            catch (Exception) { m_sink.CamError(); return -1; }
            s_nextImage++;
            m_sink.CaptureProgress(50);
            using (image)
            {
                var pages = new List<Rectangle>();
                if (Bookmode == 1)
                {
                    pages.Add(new Rectangle(0, 0, image.Width / 2, image.Height));
                    pages.Add(new Rectangle(image.Width / 2, 0, image.Width - image.Width / 2, image.Height));
                }
                else pages.Add(new Rectangle(0, 0, image.Width, image.Height));
                for (int i = 0; i < pages.Count; i++)
                {
                    using (Bitmap page = Convert(image, pages[i], SaveColorMode))
                    {
                        int bpp = SaveColorMode == 3 ? 1 : SaveColorMode == 2 ? 8 : 24;
                        WriteSharedMemory(NotifyImageMemory, page);
                        short pImg = 0; sbyte handled = 0, handled2 = 0;
                        m_sink.NotifyImageReadyOnMemory(ref pImg, page.Width, page.Height, bpp, ref handled);
                        m_sink.NotifyImageReadyOnMemory2(ref pImg, page.Width, page.Height, bpp, SaveDPI, ref handled2);
                        if (handled == 0 && handled2 == 0 && !string.IsNullOrEmpty(path))
                        {
                            string name = pages.Count == 1 ? path : PageName(path, i == 0 ? "_left" : "_right");
                            Save(page, name);
                            m_sink.NotifyImageReady(ref name);
                        }
                    }
                    if (pages.Count > 1) m_sink.SinglePageReady(i);
                }
            }
            m_sink.CaptureProgress(100);
            return 0;
        }

        /// <summary>"dir\name.ext" → "dir\name&lt;suffix&gt;.ext".</summary>
        public static string PageName(string path, string suffix)
        {
            int sep = Math.Max(path.LastIndexOf('\\'), path.LastIndexOf('/'));
            int dot = path.LastIndexOf('.');
            return dot > sep ? path.Substring(0, dot) + suffix + path.Substring(dot) : path + suffix;
        }

        /// <summary>The part of the image in the colour mode: 24 bpp colour, or 8 bpp grey (black/white: 0 or 255).</summary>
        private static Bitmap Convert(Bitmap src, Rectangle r, int colorMode)
        {
            var colour = src.Clone(r, PixelFormat.Format24bppRgb);
            if (colorMode != 2 && colorMode != 3) return colour;
            var grey = new Bitmap(r.Width, r.Height, PixelFormat.Format8bppIndexed);
            ColorPalette pal = grey.Palette;
            for (int i = 0; i < 256; i++) pal.Entries[i] = Color.FromArgb(i, i, i);
            grey.Palette = pal;
            BitmapData s = colour.LockBits(new Rectangle(0, 0, r.Width, r.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            BitmapData d = grey.LockBits(new Rectangle(0, 0, r.Width, r.Height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed);
            var srow = new byte[s.Stride]; var drow = new byte[d.Stride];
            for (int y = 0; y < r.Height; y++)
            {
                Marshal.Copy(IntPtr.Add(s.Scan0, y * s.Stride), srow, 0, s.Stride);
                for (int x = 0; x < r.Width; x++)
                {
                    int v = (srow[3 * x] * 114 + srow[3 * x + 1] * 587 + srow[3 * x + 2] * 299) / 1000;
                    drow[x] = (byte)(colorMode == 3 ? (v >= 128 ? 255 : 0) : v);
                }
                Marshal.Copy(drow, 0, IntPtr.Add(d.Scan0, y * d.Stride), d.Stride);
            }
            colour.UnlockBits(s); grey.UnlockBits(d); colour.Dispose();
            return grey;
        }

        /// <summary>Writes the pixels as named POSIX shared memory: rows top-down, stride padded to 4, B,G,R or grey.</summary>
        public static void WriteSharedMemory(string name, Bitmap bmp)
        {
            int bytes = bmp.PixelFormat == PixelFormat.Format24bppRgb ? 3 : 1;
            int stride = (bmp.Width * bytes + 3) & ~3;
            BitmapData d = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat);
            try
            {
                using (var fs = new FileStream("/dev/shm/" + name, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite))
                {
                    fs.SetLength((long)stride * bmp.Height);
                    var row = new byte[stride];
                    for (int y = 0; y < bmp.Height; y++)
                    {
                        Marshal.Copy(IntPtr.Add(d.Scan0, y * d.Stride), row, 0, stride);
                        fs.Write(row, 0, stride);
                    }
                }
            }
            finally { bmp.UnlockBits(d); }
        }

        private void Save(Bitmap page, string name)
        {
            page.SetResolution(SaveDPI, SaveDPI);
            string ext = Path.GetExtension(name.Replace('\\', '/')).ToLowerInvariant();
            ImageFormat fmt = ext == ".png" ? ImageFormat.Png : ext == ".bmp" ? ImageFormat.Bmp
                : ext == ".tif" || ext == ".tiff" ? ImageFormat.Tiff : ImageFormat.Jpeg;
            string file = Path.DirectorySeparatorChar == '/' ? name.Replace('\\', '/') : name;
            if (fmt == ImageFormat.Jpeg && page.PixelFormat != PixelFormat.Format24bppRgb)
            {
                using (var rgb = page.Clone(new Rectangle(0, 0, page.Width, page.Height), PixelFormat.Format24bppRgb))
                {
                    rgb.SetResolution(SaveDPI, SaveDPI);
                    rgb.Save(file, fmt);
                }
            }
            else page.Save(file, fmt);
            if (fmt == ImageFormat.Jpeg) WriteJpegDensity(file, SaveDPI);
        }

        /// <summary>Sets the dots per inch in the JPEG's JFIF header (libgdiplus leaves them undefined).</summary>
        private static void WriteJpegDensity(string file, int dpi)
        {
            using (var fs = new FileStream(file, FileMode.Open, FileAccess.ReadWrite))
            {
                var h = new byte[18];
                if (fs.Read(h, 0, 18) < 18 || h[2] != 0xFF || h[3] != 0xE0 || System.Text.Encoding.ASCII.GetString(h, 6, 4) != "JFIF") return;
                h[13] = 1; h[14] = h[16] = (byte)(dpi >> 8); h[15] = h[17] = (byte)dpi;
                fs.Position = 13; fs.Write(h, 13, 5);
            }
        }

        /// <summary>Writes a preview (at most 800 pixels wide) of the current image as 24 bpp into "Landator_OCX_Prescan".</summary>
        public int GetPreScanImage(int type, ref int width, ref int height)
        {
            Bitmap cur = m_status == 3 ? CurrentImage : null;
            if (cur == null) return -1;
            double f = Math.Min(1.0, 800.0 / cur.Width);
            width = Math.Max(1, (int)(cur.Width * f)); height = Math.Max(1, (int)(cur.Height * f));
            using (var small = new Bitmap(width, height, PixelFormat.Format24bppRgb))
            {
                using (var g = Graphics.FromImage(small)) g.DrawImage(cur, 0, 0, width, height);
                WriteSharedMemory(PrescanMemory, small);
            }
            return 0;
        }

        // ---- settings ----
        public void SetSaveDPI(int dpi) { if (dpi > 0) SaveDPI = dpi; }
        public int SetSaveColorMode(int mode) { SaveColorMode = mode; return 0; }
        public void SetColorMode(int mode) { ColorMode = mode; SaveColorMode = mode; }
        public void SetSaveAddParam(int p) { SaveAddParam = p; Compression = p & 0x1F; Filter = p >> 5; }
        /// <summary>Brightness 1–27, or 65536 for automatic brightness (the level then stays as it was).</summary>
        public void SetBrightness(int b) { AutoBrightness = b == 65536; if (!AutoBrightness) Brightness = b; }
        public int GetBrightness() => Brightness;
        public void SetContrast(int c) => Contrast = c;
        public int GetContrast() => Contrast;
        public int GetAutoBrightnessSteadyState() => m_status == 3 ? 1 : 0;
        public void LaserSwitch(int on) => Laser = on;
        public int GetLaserStatus() => Laser;
        public void LEDSwitch(int on) => LED = on;
        public int GetLEDStatus() => LED;
        public void SetAutoDetection(int mode) => AutoDetection = mode;
        public int GetAutoDetection() => AutoDetection;
        public void SetAutoDetectionSensibility(int s) => AutoDetectionSensibility = s;
        public int GetAutoDetectionSensibility() => AutoDetectionSensibility;
        public void SetAutoDetectionPauseObj(int w, int h, int tol) => PauseObject = new[] { w, h, tol };
        public void SetAnimation(int time, int direction) => Animation = new[] { time, direction };
        public void SetShutterWidth(short w) => ShutterWidth = w;
        public int GetShutterWidth() => ShutterWidth;

        public int SetSelection(short l, short r, short t, short b)
        {
            SelLeft = l; SelRight = r; SelTop = t; SelBottom = b;
            return 0;
        }

        /// <summary>1 while a manual selection is set; an all-zero rectangle means auto crop.</summary>
        public int GetSelection(int idx, ref int l, ref int r, ref int t, ref int b)
        {
            l = SelLeft; r = SelRight; t = SelTop; b = SelBottom;
            return r > l && b > t ? 1 : 0;
        }

        /// <summary>The document found in the current image: its whole rectangle, unrotated.</summary>
        public void GetAutoSelection2(ref int status, ref double angle, ref int p1x, ref int p1y, ref int p2x, ref int p2y, ref int p3x, ref int p3y, ref int p4x, ref int p4y)
        {
            Bitmap cur = m_status == 3 ? CurrentImage : null;
            int w = cur?.Width ?? 0, h = cur?.Height ?? 0;
            status = cur != null ? 1 : 0; angle = 0;
            p1x = 0; p1y = 0; p2x = w; p2y = 0; p3x = w; p3y = h; p4x = 0; p4y = h;
        }

        public void SetSpecialFeatures(int index, int value)
        {
            SpecialFeatures[index] = value;
            switch (index)
            {
                case 13: Bookmode = value; break;
                case 20: case 200: WhiteBalance = value; break;
                case 300: Orientation = value; break;
            }
        }

        public int GetSpecialFeature(int index) { int v; return SpecialFeatures.TryGetValue(index, out v) ? v : 0; }
        public void GetFastModeStatus(ref int s) => s = GetSpecialFeature(500);

        public int SetBarcodeConfiguration(string cfgPath, int options) { BarcodeConfiguration = cfgPath ?? ""; return 0; }

        /// <summary>Test-only: the barcode result (JSON) of the scene in front of the camera; no program sets it.</summary>
        public string BarcodeResultForTests = "";

        /// <summary>The simulated camera decodes no images: the result is the one a test put in front of it, else empty.</summary>
        public int GetBarcodeResult(ref string result) { result = BarcodeResultForTests ?? ""; return BarcodeConfiguration.Length > 0 ? 0 : -1; }

        /// <summary>No user licence is made for the simulated camera: refused (0) unless the test switch is on.</summary>
        public int RegisterUserLicence(string ulic)
        {
            int status = AcceptLicenceForTests ? 1 : 0;
            m_sink.ReRegisterUserLicence(status);
            return status;
        }

        // ---- identity and status ----
        public int GetConnectionStatus() => m_status;
        public int GetStatus() => m_status == 3 ? (m_live ? 2 : 1) : 0;

        public void GetCameraDetails(ref int productId, ref int firmware, ref int serial)
        {
            bool on = m_status == 3;
            productId = on ? ProductId : 0; firmware = on ? Firmware : 0; serial = on ? SerialNumber : 0;
        }

        public void GetServiceStatus(ref int instances, ref int connection, ref int arm, ref int stream, ref int frames, ref int badFrames)
        {
            lock (s_instances) instances = s_instances.Count(w => w.IsAlive);
            connection = m_status; arm = s_armOpen ? 1 : 0; stream = Live ? 1 : 0; frames = m_frames; badFrames = 0;
        }

        public int GetSerialNum() => m_status == 3 ? SerialNumber : -1;
        public void GetSerialNumberString(ref object s) => s = m_status == 3 ? SerialNumberString : "";
        public string GetLastConnectedSerialNumberString() => m_lastSerial;

        /// <summary>Reports the settings back; query numbers as the programs read them.</summary>
        public void GetInternalState(int q, ref int i1, ref int i2, ref int i3, ref int i4, ref int i5, ref int i6, ref int i7, ref int i8,
                                     ref string s1, ref string s2, ref double d1, ref double d2)
        {
            int[] v = new int[8]; s1 = ""; s2 = ""; d1 = 0; d2 = 0;
            Bitmap cur = m_status == 3 ? CurrentImage : null;
            switch (q)
            {
                case 0: v = new[] { Standby, 0, s_armOpen ? 0 : 1, Orientation, Brightness, Contrast, Laser, LED }; s2 = m_status == 3 ? "connected" : "disconnected"; break;
                case 1: v = new[] { Orientation, Contrast, Compression, 0, Orientation, 0, 0, 0 }; break;
                case 2: v = new[] { Bookmode, BookmodeCutoff, BookLeft, BookTop, BookRight, BookBottom, 0, 0 }; break;
                case 4: v = new[] { SaveColorMode, Filter, SaveDPI, Compression, WhiteBalance, Orientation, AutoDetection, ColorMode }; break;
                case 5: v = new[] { 1, 0, SerialNumberString.StartsWith("SC_53") ? 1 : 0, GetSpecialFeature(31), 0, 0, 0, 0 }; break;
                case 8: v = new[] { m_status == 3 ? 1 : 0, 0, 0, 0, 0, 0, 0, 0 }; break;
                case 10:
                    // status 0: a sheet was found, with its long and short side
                    v = cur != null ? new[] { 0, Math.Max(cur.Width, cur.Height), Math.Min(cur.Width, cur.Height), 0, cur.Width, 0, cur.Height, 0 }
                                    : new[] { -1, 0, 0, 0, 0, 0, 0, 0 };
                    break;
                case 13: case 15: v = (int[])ColorCorrection.Clone(); break;
                case (int)SCInternalState.cisCombiningExposure:
                    v = new[] { 1, Brightness, Contrast, ColorCorrection[6], ColorCorrection[5], ColorCorrection[1], ColorCorrection[2], ColorCorrection[3] }; break;
            }
            i1 = v[0]; i2 = v[1]; i3 = v[2]; i4 = v[3]; i5 = v[4]; i6 = v[5]; i7 = v[6]; i8 = v[7];
        }

        /// <summary>Sets a group of settings; -1 leaves a value unchanged.</summary>
        public void SetInternalState(int t, int v1, int v2, int v3, int v4, int v5, int v6, int v7, int v8, ref int r1, ref int r2)
        {
            Func<int, int, int> take = (v, old) => v == -1 ? old : v;
            switch (t)
            {
                case 0:
                    ColorMode = SaveColorMode = take(v1, SaveColorMode);
                    if (v2 > 0) SaveDPI = v2 * 100;
                    Filter = take(v3, Filter); if (v4 != -1) SetBrightness(v4);
                    if (v5 == 99) Standby = 0; else Laser = take(v5, Laser);
                    LED = take(v6, LED); AutoDetection = take(v7, AutoDetection); WhiteBalance = take(v8, WhiteBalance);
                    r1 = Contrast; r2 = Brightness;
                    break;
                case 1:
                    Orientation = take(v1, Orientation); Contrast = take(v2, Contrast); Compression = take(v3, Compression);
                    break;
                case 2:
                    Bookmode = take(v1, Bookmode);
                    if (v1 == 1) { BookLeft = v2; BookTop = v3; BookRight = v4; BookBottom = v5; BookmodeCutoff = v6; }
                    break;
                case 5:
                    r1 = ColorCorrection[7]; r2 = ColorCorrection[6];
                    int[] n = { v1, v2, v3, v4, v5, v6, v7, v8 };
                    for (int i = 0; i < 8; i++) ColorCorrection[i] = take(n[i], ColorCorrection[i]);
                    break;
            }
        }
    }
}
