/*
 * Wraps a SimulatedCamera in a Windows Forms control. The constructor builds the event multicaster
 * around this control and hands it to the camera. It then starts a 300 ms timer that ticks the
 * camera and repaints while the camera is live. The public methods pass through to the camera, and
 * those that change what is shown also call Invalidate, so OnPaint redraws from the camera's
 * current image and background features. Mouse presses and double clicks go to the multicaster as
 * compact button and modifier codes, while the internal RaiseOn methods raise the control's public
 * events on the UI thread. Dispose frees the timer before releasing the camera.
 */
namespace AxSC_MVCAM1Lib
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using SC_MVCAM1Lib;

    /// <summary>
    /// The camera control: shows the camera's live image and passes the programs' calls to the camera
    /// device; the device's events come back through the multicaster and are raised on the UI thread.
    /// A plain UserControl (an AxHost cannot be shown under Mono) with ISupportInitialize and OcxState
    /// for the designers.
    /// </summary>
    [DesignTimeVisible(true)]
    public class AxSC_MVCam1 : UserControl, ISupportInitialize
    {
        private readonly AxSC_MVCam1EventMulticaster eventMulticaster;
        private readonly SimulatedCamera ocx;
        /// <summary>
        /// A Windows Forms timer, so Tick runs on the UI thread and may call Invalidate directly;
        /// at 300 ms the live view is refreshed about three times a second at most.
        /// </summary>
        private readonly Timer liveTimer = new Timer { Interval = 300 };

        public AxSC_MVCam1()
        {
            // The multicaster has to exist first, because the camera is constructed with it.
            eventMulticaster = new AxSC_MVCam1EventMulticaster(this);
            ocx = new SimulatedCamera(eventMulticaster);
            DoubleBuffered = true;
            BackColor = Color.Black;
            // Tick is called on every interval whether or not the camera is live; only a live
            // camera triggers the repaint.
            liveTimer.Tick += (s, e) => { ocx.Tick(); if (ocx.Live) Invalidate(); };
            // The timer starts here and keeps running for the control's whole life, until Dispose.
            liveTimer.Start();
        }

        /// <summary>The camera device this control drives.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SimulatedCamera Device => ocx;

        /// <summary>The control's stored state from the designer's resources; may be Nothing.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// Both are empty: designer code that wraps property setup in these calls changes nothing,
        /// and every property takes effect as soon as it is set.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            // The timer is disposed before the camera is released, so no later Tick reaches a
            // released camera; neither happens on the finalizer path.
            if (disposing) { liveTimer.Dispose(); ocx.Release(); }
            base.Dispose(disposing);
        }

        // ---- live view and mouse (the camera window's own events) ----
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The background colour is read from special features 4000, 4001 and 4002 as red,
            // green and blue; Color.FromArgb throws if any of them is outside 0 to 255, and this
            // runs before the image check below.
            Color back = Color.FromArgb(ocx.GetSpecialFeature(4000), ocx.GetSpecialFeature(4001), ocx.GetSpecialFeature(4002));
            // An image is shown only when the connection status is 3 and the camera is live;
            // otherwise painting stops here and only the ordinary background shows.
            Bitmap img = ocx.ConnectionStatus == 3 && ocx.Live ? ocx.CurrentImage : null;
            if (img == null) return;
            // Only the presence of feature 4000 is checked: once it is set, the whole area,
            // margins included, is cleared to the feature colour; otherwise BackColor stays around
            // the image.
            if (ocx.SpecialFeatures.ContainsKey(4000)) e.Graphics.Clear(back);
            // Scale to fit while keeping the aspect ratio, then centre: an 800×600 control and a
            // 1600×800 image give f = min(0.5, 0.75) = 0.5, so 800×400 is drawn at x = 0, y = 100.
            double f = Math.Min((double)Width / img.Width, (double)Height / img.Height);
            int w = (int)(img.Width * f), h = (int)(img.Height * f);
            e.Graphics.DrawImage(img, (Width - w) / 2, (Height - h) / 2, w, h);
        }

        /// <summary>
        /// Bit set of the held buttons: left 1, right 2, middle 4; XButton1 and XButton2 contribute
        /// nothing.
        /// </summary>
        private static short ButtonCode(MouseButtons b) =>
            (short)((b.HasFlag(MouseButtons.Left) ? 1 : 0) | (b.HasFlag(MouseButtons.Right) ? 2 : 0) | (b.HasFlag(MouseButtons.Middle) ? 4 : 0));

        /// <summary>
        /// Modifier bits read from the keyboard at the moment the handler runs: Shift 1, Control 2,
        /// Alt 4, so Control+Shift gives 3.
        /// </summary>
        private static short ShiftCode() =>
            (short)(((ModifierKeys & Keys.Shift) != 0 ? 1 : 0) | ((ModifierKeys & Keys.Control) != 0 ? 2 : 0) | ((ModifierKeys & Keys.Alt) != 0 ? 4 : 0));

        /// <summary>
        /// base runs first, so the ordinary MouseDown, MouseUp and DoubleClick handlers see the
        /// event before the multicaster gets the codes and the client coordinates.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e) { base.OnMouseDown(e); eventMulticaster.MouseDown(ButtonCode(e.Button), ShiftCode(), e.X, e.Y); }
        protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); eventMulticaster.MouseUp(ButtonCode(e.Button), ShiftCode(), e.X, e.Y); }
        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); eventMulticaster.DblClick(); }

        // ---- methods ----
        public void InitCameraExt(string licName, string licKey) => ocx.InitCameraExt(licName, licKey);
        /// <summary>
        /// Calls that change the camera's state or image request a repaint at once instead of
        /// waiting for the next timer tick; the other methods only pass the call and its result
        /// through.
        /// </summary>
        public void ExitControl() { ocx.ExitControl(); Invalidate(); }
        public int GetConnectionStatus() => ocx.GetConnectionStatus();
        public void StartLive() { ocx.StartLive(); Invalidate(); }
        public void StopLive() { ocx.StopLive(); Invalidate(); }
        public void PauseStream() => ocx.PauseStream();
        public void ProceedStream() => ocx.ProceedStream();
        public void PerformReset() => ocx.PerformReset();
        /// <summary>
        /// Invalidate only queues a paint, so the camera's result is returned without waiting for
        /// the redraw.
        /// </summary>
        public int GetLastFrameExt(string path, int mode) { int r = ocx.GetLastFrameExt(path, mode); Invalidate(); return r; }
        public int GetLastFrameExt2(string path, int mode) { int r = ocx.GetLastFrameExt2(path, mode); Invalidate(); return r; }
        public int GetPreScanImage(int type, ref int width, ref int height) => ocx.GetPreScanImage(type, ref width, ref height);
        public void SetSaveDPI(int dpi) => ocx.SetSaveDPI(dpi);
        public int SetSaveColorMode(int mode) => ocx.SetSaveColorMode(mode);
        public void SetColorMode(int mode) => ocx.SetColorMode(mode);
        public void SetSaveAddParam(int p) => ocx.SetSaveAddParam(p);
        public void SetBrightness(int b) => ocx.SetBrightness(b);
        public int GetBrightness() => ocx.GetBrightness();
        public void SetContrast(int c) => ocx.SetContrast(c);
        public int GetContrast() => ocx.GetContrast();
        public int GetAutoBrightnessSteadyState() => ocx.GetAutoBrightnessSteadyState();
        public void LaserSwitch(int on) => ocx.LaserSwitch(on);
        public int GetLaserStatus() => ocx.GetLaserStatus();
        public void LEDSwitch(int on) => ocx.LEDSwitch(on);
        public int GetLEDStatus() => ocx.GetLEDStatus();
        public void SetAutoDetection(int mode) => ocx.SetAutoDetection(mode);
        public int GetAutoDetection() => ocx.GetAutoDetection();
        public void SetAutoDetectionSensibility(int s) => ocx.SetAutoDetectionSensibility(s);
        public int GetAutoDetectionSensibility() => ocx.GetAutoDetectionSensibility();
        public void SetAutoDetectionPauseObj(int w, int h, int tol) => ocx.SetAutoDetectionPauseObj(w, h, tol);
        public int GetSelection(int idx, ref int l, ref int r, ref int t, ref int b) => ocx.GetSelection(idx, ref l, ref r, ref t, ref b);
        public int SetSelection(short l, short r, short t, short b) => ocx.SetSelection(l, r, t, b);
        public void GetAutoSelection2(ref int status, ref double angle, ref int p1x, ref int p1y, ref int p2x, ref int p2y, ref int p3x, ref int p3y, ref int p4x, ref int p4y)
            => ocx.GetAutoSelection2(ref status, ref angle, ref p1x, ref p1y, ref p2x, ref p2y, ref p3x, ref p3y, ref p4x, ref p4y);
        public void GetCameraDetails(ref int productId, ref int firmware, ref int serial) => ocx.GetCameraDetails(ref productId, ref firmware, ref serial);
        public void GetServiceStatus(ref int a, ref int b, ref int c, ref int d, ref int e, ref int f) => ocx.GetServiceStatus(ref a, ref b, ref c, ref d, ref e, ref f);
        public int GetSerialNum() => ocx.GetSerialNum();
        public void GetSerialNumberString(ref object s) => ocx.GetSerialNumberString(ref s);
        public string GetLastConnectedSerialNumberString() => ocx.GetLastConnectedSerialNumberString();
        public int GetStatus() => ocx.GetStatus();
        public int GetShutterWidth() => ocx.GetShutterWidth();
        public void SetShutterWidth(short w) => ocx.SetShutterWidth(w);
        public void GetFastModeStatus(ref int s) => ocx.GetFastModeStatus(ref s);
        public void GetInternalState(int q, ref int i1, ref int i2, ref int i3, ref int i4, ref int i5, ref int i6, ref int i7, ref int i8,
                                     ref string s1, ref string s2, ref double d1, ref double d2)
            => ocx.GetInternalState(q, ref i1, ref i2, ref i3, ref i4, ref i5, ref i6, ref i7, ref i8, ref s1, ref s2, ref d1, ref d2);
        public void SetInternalState(int t, int v1, int v2, int v3, int v4, int v5, int v6, int v7, int v8, ref int r1, ref int r2)
            => ocx.SetInternalState(t, v1, v2, v3, v4, v5, v6, v7, v8, ref r1, ref r2);
        /// <summary>
        /// Only indices 4000 to 4002, the background colour OnPaint reads, cause a repaint; every
        /// other feature is passed on without one.
        /// </summary>
        public void SetSpecialFeatures(int index, int value) { ocx.SetSpecialFeatures(index, value); if (index >= 4000 && index <= 4002) Invalidate(); }
        public int SetBarcodeConfiguration(string cfgPath, int options) => ocx.SetBarcodeConfiguration(cfgPath, options);
        public int GetBarcodeResult(ref string result) => ocx.GetBarcodeResult(ref result);
        public int RegisterUserLicence(string ulic) => ocx.RegisterUserLicence(ulic);
        public void SetAnimation(int time, int direction) => ocx.SetAnimation(time, direction);

        // ---- events ----
        public event EventHandler Initialized;
        public event EventHandler CamError;
        public event EventHandler LiveStreamOn;
        public event EventHandler LiveStreamOff;
        public event EventHandler CamClosed;
        public event EventHandler CamOpen;
        /// <summary>
        /// Separate from the inherited DoubleClick event.
        /// </summary>
        public event EventHandler DblClick;
        /// <summary>
        /// The Event suffix keeps these apart from Control's own MouseDown and MouseUp, which carry
        /// MouseEventArgs; these carry the camera's argument classes.
        /// </summary>
        public event _DSC_MVCam1Events_MouseDownEventHandler MouseDownEvent;
        public event _DSC_MVCam1Events_MouseUpEventHandler MouseUpEvent;
        public event _DSC_MVCam1Events_NotifyImageReadyEventHandler NotifyImageReady;
        public event _DSC_MVCam1Events_ConnectionStatusChangedEventHandler ConnectionStatusChanged;
        public event _DSC_MVCam1Events_ReRegisterUserLicenceEventHandler ReRegisterUserLicence;
        public event _DSC_MVCam1Events_NewObjectDetectedEventHandler NewObjectDetected;
        public event _DSC_MVCam1Events_NotifyImageReadyOnMemoryEventHandler NotifyImageReadyOnMemory;
        public event _DSC_MVCam1Events_SinglePageReadyEventHandler SinglePageReady;
        public event _DSC_MVCam1Events_CaptureProgressEventHandler CaptureProgress;
        public event _DSC_MVCam1Events_NotifyImageReadyOnMemory2EventHandler NotifyImageReadyOnMemory2;

        /// <summary>Runs the raise on the control's UI thread (synchronously, so ref arguments come back).</summary>
        private void OnUi(Action raise)
        {
            // On another thread, Invoke blocks until the handler has finished on the UI thread; on
            // the UI thread the raise runs at once.
            if (InvokeRequired) Invoke(raise); else raise();
        }

        /// <summary>
        /// Each RaiseOn passes the given sender on unchanged rather than this control, and does
        /// nothing when no handler is attached.
        /// </summary>
        internal void RaiseOnInitialized(object sender, EventArgs e) => OnUi(() => Initialized?.Invoke(sender, e));
        internal void RaiseOnCamError(object sender, EventArgs e) => OnUi(() => CamError?.Invoke(sender, e));
        internal void RaiseOnLiveStreamOn(object sender, EventArgs e) => OnUi(() => LiveStreamOn?.Invoke(sender, e));
        internal void RaiseOnLiveStreamOff(object sender, EventArgs e) => OnUi(() => LiveStreamOff?.Invoke(sender, e));
        internal void RaiseOnCamClosed(object sender, EventArgs e) => OnUi(() => CamClosed?.Invoke(sender, e));
        internal void RaiseOnCamOpen(object sender, EventArgs e) => OnUi(() => CamOpen?.Invoke(sender, e));
        internal void RaiseOnDblClick(object sender, EventArgs e) => OnUi(() => DblClick?.Invoke(sender, e));
        internal void RaiseOnMouseDownEvent(object sender, _DSC_MVCam1Events_MouseDownEvent e) => OnUi(() => MouseDownEvent?.Invoke(sender, e));
        internal void RaiseOnMouseUpEvent(object sender, _DSC_MVCam1Events_MouseUpEvent e) => OnUi(() => MouseUpEvent?.Invoke(sender, e));
        internal void RaiseOnNotifyImageReady(object sender, _DSC_MVCam1Events_NotifyImageReadyEvent e) => OnUi(() => NotifyImageReady?.Invoke(sender, e));
        internal void RaiseOnConnectionStatusChanged(object sender, _DSC_MVCam1Events_ConnectionStatusChangedEvent e) => OnUi(() => ConnectionStatusChanged?.Invoke(sender, e));
        internal void RaiseOnReRegisterUserLicence(object sender, _DSC_MVCam1Events_ReRegisterUserLicenceEvent e) => OnUi(() => ReRegisterUserLicence?.Invoke(sender, e));
        internal void RaiseOnNewObjectDetected(object sender, _DSC_MVCam1Events_NewObjectDetectedEvent e) => OnUi(() => NewObjectDetected?.Invoke(sender, e));
        internal void RaiseOnNotifyImageReadyOnMemory(object sender, _DSC_MVCam1Events_NotifyImageReadyOnMemoryEvent e) => OnUi(() => NotifyImageReadyOnMemory?.Invoke(sender, e));
        internal void RaiseOnSinglePageReady(object sender, _DSC_MVCam1Events_SinglePageReadyEvent e) => OnUi(() => SinglePageReady?.Invoke(sender, e));
        internal void RaiseOnCaptureProgress(object sender, _DSC_MVCam1Events_CaptureProgressEvent e) => OnUi(() => CaptureProgress?.Invoke(sender, e));
        internal void RaiseOnNotifyImageReadyOnMemory2(object sender, _DSC_MVCam1Events_NotifyImageReadyOnMemory2Event e) => OnUi(() => NotifyImageReadyOnMemory2?.Invoke(sender, e));
    }
}
