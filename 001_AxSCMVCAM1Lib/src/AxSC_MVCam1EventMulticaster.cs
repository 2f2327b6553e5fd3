/*
 * Receives camera control callbacks through the SC_MVCAM1Lib._DSC_MVCam1Events interface and hands
 * each one to the owning AxSC_MVCam1 wrapper. Each callback builds an argument object and passes
 * it, with the parent as sender, to the parent's Raise method for that event. The argument object
 * is a plain EventArgs when the callback carries no data, and otherwise a matching
 * _DSC_MVCam1Events_*Event class that holds the parameters. For callbacks with ref parameters, the
 * argument object's fields are read back after the Raise call, so values that handlers write into
 * them reach the caller. The parent reference is the only state, and it is set once in the
 * constructor.
 */
namespace AxSC_MVCAM1Lib
{
    using System;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    using System.ComponentModel.Design;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security.Permissions;

    // Support for Initialized
    // Support for CamError
    // Support for LiveStreamOn
    // Support for LiveStreamOff
    // Support for CamClosed
    // Support for CamOpen
    // Support for MouseDown
    // Support for MouseUp
    // Support for NotifyImageReady
    // Support for DblClick
    // Support for ConnectionStatusChanged
    // Support for ReRegisterUserLicence
    // Support for NewObjectDetected
    // Support for NotifyImageReadyOnMemory
    // Support for SinglePageReady
    // Support for CaptureProgress
    // Support for NotifyImageReadyOnMemory2
    [ClassInterface(ClassInterfaceType.None)]
    public class AxSC_MVCam1EventMulticaster : SC_MVCAM1Lib._DSC_MVCam1Events
    {

        /// <summary>
        /// Wrapper that every callback forwards to; it is also passed as the sender, so handlers
        /// see the wrapper and not this multicaster.
        /// </summary>
        private AxSC_MVCam1 parent;

        /// <summary>
        /// The parent must be non-null before any callback arrives, because every method
        /// dereferences it without a check.
        /// </summary>
        public AxSC_MVCam1EventMulticaster(AxSC_MVCam1 parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Initialized, CamError, LiveStreamOn, LiveStreamOff, CamClosed, CamOpen and DblClick
        /// follow this pattern: they create a fresh EventArgs and forward it directly.
        /// </summary>
        public virtual void Initialized()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnInitialized(parent, e);
        }

        public virtual void CamError()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnCamError(parent, e);
        }

        public virtual void LiveStreamOn()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnLiveStreamOn(parent, e);
        }

        public virtual void LiveStreamOff()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnLiveStreamOff(parent, e);
        }

        public virtual void CamClosed()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnCamClosed(parent, e);
        }

        public virtual void CamOpen()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnCamOpen(parent, e);
        }

        /// <summary>
        /// Button, shift state and coordinates are copied unchanged into the argument object; no
        /// conversion happens here.
        /// </summary>
        public virtual void MouseDown(short button, short shift, int x, int y)
        {
            _DSC_MVCam1Events_MouseDownEvent e = new _DSC_MVCam1Events_MouseDownEvent(button, shift, x, y);
            parent.RaiseOnMouseDownEvent(parent, e);
        }

        public virtual void MouseUp(short button, short shift, int x, int y)
        {
            _DSC_MVCam1Events_MouseUpEvent e = new _DSC_MVCam1Events_MouseUpEvent(button, shift, x, y);
            parent.RaiseOnMouseUpEvent(parent, e);
        }

        public virtual void NotifyImageReady(ref string fileName)
        {
            _DSC_MVCam1Events_NotifyImageReadyEvent e = new _DSC_MVCam1Events_NotifyImageReadyEvent(fileName);
            parent.RaiseOnNotifyImageReady(parent, e);
            // The copy back happens after the Raise call, so a handler that replaces fileName
            // changes the string the caller of NotifyImageReady sees.
            fileName = e.fileName;
        }

        public virtual void DblClick()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDblClick(parent, e);
        }

        public virtual void ConnectionStatusChanged(int oldStatus, int newStatus)
        {
            _DSC_MVCam1Events_ConnectionStatusChangedEvent e = new _DSC_MVCam1Events_ConnectionStatusChangedEvent(oldStatus, newStatus);
            parent.RaiseOnConnectionStatusChanged(parent, e);
        }

        public virtual void ReRegisterUserLicence(int status)
        {
            _DSC_MVCam1Events_ReRegisterUserLicenceEvent e = new _DSC_MVCam1Events_ReRegisterUserLicenceEvent(status);
            parent.RaiseOnReRegisterUserLicence(parent, e);
        }

        public virtual void NewObjectDetected(int status, int objCounter, int autoBrightnessSteadyState, int numValidCorners)
        {
            _DSC_MVCam1Events_NewObjectDetectedEvent e = new _DSC_MVCam1Events_NewObjectDetectedEvent(status, objCounter, autoBrightnessSteadyState, numValidCorners);
            parent.RaiseOnNewObjectDetected(parent, e);
        }

        /// <summary>
        /// The values of pImg and handled go into the argument object, and handlers may change them
        /// there; width, heigth and bitperpixel are input only.
        /// </summary>
        public virtual void NotifyImageReadyOnMemory(ref short pImg, int width, int heigth, int bitperpixel, ref sbyte handled)
        {
            _DSC_MVCam1Events_NotifyImageReadyOnMemoryEvent e = new _DSC_MVCam1Events_NotifyImageReadyOnMemoryEvent(pImg, width, heigth, bitperpixel, handled);
            parent.RaiseOnNotifyImageReadyOnMemory(parent, e);
            // Both values are written back only after the Raise call returns, so a handler that
            // sets handled in the argument object makes that value visible to the caller.
            pImg = e.pImg;
            handled = e.handled;
        }

        public virtual void SinglePageReady(int iPageIndex)
        {
            _DSC_MVCam1Events_SinglePageReadyEvent e = new _DSC_MVCam1Events_SinglePageReadyEvent(iPageIndex);
            parent.RaiseOnSinglePageReady(parent, e);
        }

        public virtual void CaptureProgress(int iProgress)
        {
            _DSC_MVCam1Events_CaptureProgressEvent e = new _DSC_MVCam1Events_CaptureProgressEvent(iProgress);
            parent.RaiseOnCaptureProgress(parent, e);
        }

        /// <summary>
        /// This is the same round trip as NotifyImageReadyOnMemory, with dPI as an extra input-only
        /// value.
        /// </summary>
        public virtual void NotifyImageReadyOnMemory2(ref short pImg, int width, int heigth, int bitperpixel, int dPI, ref sbyte handled)
        {
            _DSC_MVCam1Events_NotifyImageReadyOnMemory2Event e = new _DSC_MVCam1Events_NotifyImageReadyOnMemory2Event(pImg, width, heigth, bitperpixel, dPI, handled);
            parent.RaiseOnNotifyImageReadyOnMemory2(parent, e);
            pImg = e.pImg;
            handled = e.handled;
        }
    }

}
