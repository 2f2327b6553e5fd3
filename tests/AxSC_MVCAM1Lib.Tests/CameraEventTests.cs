/*
 * Tests that each event of the camera control reaches a handler with the expected arguments and in
 * the expected order. The control sits docked in a shown form, and the simulated camera reads its
 * images from a temporary folder that is named through an environment variable. Every handler
 * appends one line to a shared log, and each test compares that log with the sequence it expects.
 * The simulated camera keeps static switches, so Dispose resets them, and the assembly attribute
 * stops tests from running in parallel.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using SC_MVCAM1Lib;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AxSC_MVCAM1Lib.Tests
{
    public class CameraEventTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so each test gets its own empty folder and
        /// log.
        /// </summary>
        private readonly string m_folder = Path.Combine(Path.GetTempPath(), "axcam-" + Guid.NewGuid().ToString("N"));
        private readonly List<string> m_log = new List<string>();
        private readonly Form m_form = new Form();
        private readonly Cam m_cam = new Cam();

        /// <summary>The camera control with the window's mouse input reachable.</summary>
        private class Cam : AxSC_MVCam1
        {
            /// <summary>
            /// Builds the event arguments with a click count of 1 and a wheel delta of 0. It calls
            /// the protected handlers directly, so the mouse events fire without real input.
            /// </summary>
            public void Mouse(MouseButtons b, int x, int y, bool down)
            {
                var e = new MouseEventArgs(b, 1, x, y, 0);
                if (down) OnMouseDown(e); else OnMouseUp(e);
            }
            public void DoubleClickIt() => OnDoubleClick(EventArgs.Empty);
        }

        public CameraEventTests()
        {
            Directory.CreateDirectory(m_folder);
            // The image is 40×20, with the left half red (R200, G10, B10) and the right half blue.
            // A 20×20 page cut from either half therefore has a known first pixel.
            using (var b = new Bitmap(40, 20, PixelFormat.Format24bppRgb))
            {
                using (var g = Graphics.FromImage(b)) { g.Clear(Color.FromArgb(200, 10, 10)); g.FillRectangle(Brushes.Blue, 20, 0, 20, 20); }
                b.Save(Path.Combine(m_folder, "a.png"), ImageFormat.Png);
            }
            Environment.SetEnvironmentVariable(SimulatedCamera.ImagesVariable, m_folder);
            m_cam.Dock = DockStyle.Fill;
            m_form.Controls.Add(m_cam);
            // Showing the form creates the control's window before any handler is attached or
            // used.
            m_form.Show();
            var c = m_cam;
            c.Initialized += (s, e) => m_log.Add("Initialized");
            c.CamError += (s, e) => m_log.Add("CamError");
            c.LiveStreamOn += (s, e) => m_log.Add("LiveStreamOn");
            c.LiveStreamOff += (s, e) => m_log.Add("LiveStreamOff");
            c.CamOpen += (s, e) => m_log.Add("CamOpen");
            c.CamClosed += (s, e) => m_log.Add("CamClosed");
            c.DblClick += (s, e) => m_log.Add("DblClick");
            // The button is logged as a number, and the right button appears as 2 in the expected
            // log.
            c.MouseDownEvent += (s, e) => m_log.Add($"MouseDown {e.button} {e.x} {e.y}");
            c.MouseUpEvent += (s, e) => m_log.Add($"MouseUp {e.button} {e.x} {e.y}");
            c.ConnectionStatusChanged += (s, e) => m_log.Add($"ConnectionStatusChanged {e.oldStatus} {e.newStatus}");
            c.ReRegisterUserLicence += (s, e) => m_log.Add($"ReRegisterUserLicence {e.status}");
            c.NewObjectDetected += (s, e) => m_log.Add($"NewObjectDetected {e.status} {e.objCounter} {e.numValidCorners}");
            c.CaptureProgress += (s, e) => m_log.Add($"CaptureProgress {e.iProgress}");
            c.SinglePageReady += (s, e) => m_log.Add($"SinglePageReady {e.iPageIndex}");
            c.NotifyImageReady += (s, e) => m_log.Add("NotifyImageReady " + Path.GetFileName(e.fileName));
            c.NotifyImageReadyOnMemory += (s, e) => m_log.Add($"NotifyImageReadyOnMemory {e.width} {e.heigth} {e.bitperpixel}");
            c.NotifyImageReadyOnMemory2 += (s, e) =>
            {
                // the pixels are in the shared memory: rows top-down, B,G,R
                byte[] px = File.ReadAllBytes("/dev/shm/" + SimulatedCamera.NotifyImageMemory);
                m_log.Add($"NotifyImageReadyOnMemory2 {e.width} {e.heigth} {e.bitperpixel} {e.dPI} B{px[0]}R{px[2]}");
            };
        }

        /// <summary>
        /// Restores the static simulated-camera switches (licence acceptance off, device plugged in
        /// and armed), so the next test starts from the same state.
        /// </summary>
        public void Dispose()
        {
            SimulatedCamera.AcceptLicenceForTests = false;
            SimulatedCamera.Plug();
            SimulatedCamera.SetArm(true);
            m_form.Dispose();
            Directory.Delete(m_folder, true);
        }

        /// <summary>
        /// Runs the message loop for about ms milliseconds, calling DoEvents every 10 ms, so that
        /// timer-driven camera events can be delivered.
        /// </summary>
        private static void Pump(int ms)
        {
            DateTime until = DateTime.Now.AddMilliseconds(ms);
            while (DateTime.Now < until) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
        }

        [Fact]
        public void EachEventOfTheCameraReachesItsHandlerWithItsArguments()
        {
            SimulatedCamera.AcceptLicenceForTests = true;
            m_cam.InitCameraExt("name", "key");
            m_cam.StartLive();
            m_cam.Mouse(MouseButtons.Right, 5, 7, true);
            m_cam.Mouse(MouseButtons.Right, 6, 8, false);
            m_cam.DoubleClickIt();
            Assert.Equal(1, m_cam.RegisterUserLicence("ULic000-00000"));

            // The 400 ms pump lets detection start before b.png appears. The copied file is then
            // reported as NewObjectDetected 1 1 4.
            m_cam.SetAutoDetection(1);
            Pump(400);
            File.Copy(Path.Combine(m_folder, "a.png"), Path.Combine(m_folder, "b.png"));
            Pump(700);

            int r1 = 0, r2 = 0;
            // In book mode the 40×20 image is split into two 20×20 pages at 200 DPI. The left page
            // is red (B10R200) and is saved as scan_left.jpg, and the right page is blue (B255R0)
            // and is saved as scan_right.jpg. Progress is reported at 10, 50 and 100.
            m_cam.SetInternalState(2, 1, 0, 0, 0, 0, 0, 0, 0, ref r1, ref r2); // book mode
            m_cam.SetSaveDPI(200);
            Assert.Equal(0, m_cam.GetLastFrameExt2(Path.Combine(m_folder, "scan.jpg"), 1));
            // Disarming and unplugging produce CamClosed, LiveStreamOff and a status change from 3
            // to 0.
            SimulatedCamera.SetArm(false);
            SimulatedCamera.Unplug();

            Assert.Equal(new[] {
                "ConnectionStatusChanged 0 3", "Initialized", "CamOpen", "LiveStreamOn",
                "MouseDown 2 5 7", "MouseUp 2 6 8", "DblClick", "ReRegisterUserLicence 1",
                "NewObjectDetected 1 1 4",
                "CaptureProgress 10", "CaptureProgress 50",
                "NotifyImageReadyOnMemory 20 20 24", "NotifyImageReadyOnMemory2 20 20 24 200 B10R200", "NotifyImageReady scan_left.jpg", "SinglePageReady 0",
                "NotifyImageReadyOnMemory 20 20 24", "NotifyImageReadyOnMemory2 20 20 24 200 B255R0", "NotifyImageReady scan_right.jpg", "SinglePageReady 1",
                "CaptureProgress 100", "CamClosed", "LiveStreamOff", "ConnectionStatusChanged 3 0" }, m_log);
            Assert.True(File.Exists(Path.Combine(m_folder, "scan_left.jpg")) && File.Exists(Path.Combine(m_folder, "scan_right.jpg")));
        }

        [Fact]
        public void WithoutAValidLicenceTheCameraStaysClosedAndReportsAnError()
        {
            // AcceptLicenceForTests is left false, so initialising fails: the status stays 0,
            // CamError fires, and grabbing a frame returns -1 without writing a file.
            m_cam.InitCameraExt("sceye-explorer-3rd", "<licence key>");
            Assert.Equal(0, m_cam.GetConnectionStatus());
            Assert.Equal(0, m_cam.RegisterUserLicence("ULic123-45678"));
            Assert.Equal(new[] { "CamError", "ReRegisterUserLicence 0" }, m_log);
            Assert.Equal(-1, m_cam.GetLastFrameExt(Path.Combine(m_folder, "x.jpg"), 1));
            Assert.False(File.Exists(Path.Combine(m_folder, "x.jpg")));
        }

        [Fact]
        public void AHandlerThatTakesTheImageFromMemoryStopsTheFile()
        {
            SimulatedCamera.AcceptLicenceForTests = true;
            m_cam.InitCameraExt("name", "key");
            m_cam.SetSaveColorMode(2);
            // This handler is added after the logging handler, so the log line is written before
            // handled is set to 1. Setting handled suppresses the JPEG.
            m_cam.NotifyImageReadyOnMemory2 += (s, e) => e.handled = 1;
            m_cam.GetLastFrameExt(Path.Combine(m_folder, "y.jpg"), 1);
            // Colour mode 2 yields 8 bits per pixel for the whole 40×20 image. With no SetSaveDPI
            // call the reported DPI is 300. Only the prefix is checked, so the pixel values are
            // not compared.
            Assert.Contains("NotifyImageReadyOnMemory2 40 20 8 300 B", string.Join("|", m_log));
            Assert.False(File.Exists(Path.Combine(m_folder, "y.jpg")));
        }
    }
}
