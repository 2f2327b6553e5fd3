/*
 * Defines, for each camera event that carries data, a delegate and a class that holds the data.
 * Every class is a plain holder whose public fields are filled by its constructor and stay
 * writable, so a handler works on the same object the raiser passed. AxSC_MVCam1 declares its
 * events with these delegates and raises them through OnUi, which waits for the handlers, so a
 * value a handler writes is in place when the raise returns. Events without data use EventHandler
 * instead.
 */
namespace AxSC_MVCAM1Lib
{
    // Argument classes and delegates of the camera's events, one per event with arguments; the
    // fields are in the order of the event's parameters (the spellings heigth and dPI are the camera's).

    public delegate void _DSC_MVCam1Events_MouseDownEventHandler(object sender, _DSC_MVCam1Events_MouseDownEvent e);
    public delegate void _DSC_MVCam1Events_MouseUpEventHandler(object sender, _DSC_MVCam1Events_MouseUpEvent e);
    public delegate void _DSC_MVCam1Events_NotifyImageReadyEventHandler(object sender, _DSC_MVCam1Events_NotifyImageReadyEvent e);
    public delegate void _DSC_MVCam1Events_ConnectionStatusChangedEventHandler(object sender, _DSC_MVCam1Events_ConnectionStatusChangedEvent e);
    public delegate void _DSC_MVCam1Events_ReRegisterUserLicenceEventHandler(object sender, _DSC_MVCam1Events_ReRegisterUserLicenceEvent e);
    public delegate void _DSC_MVCam1Events_NewObjectDetectedEventHandler(object sender, _DSC_MVCam1Events_NewObjectDetectedEvent e);
    public delegate void _DSC_MVCam1Events_NotifyImageReadyOnMemoryEventHandler(object sender, _DSC_MVCam1Events_NotifyImageReadyOnMemoryEvent e);
    public delegate void _DSC_MVCam1Events_SinglePageReadyEventHandler(object sender, _DSC_MVCam1Events_SinglePageReadyEvent e);
    public delegate void _DSC_MVCam1Events_CaptureProgressEventHandler(object sender, _DSC_MVCam1Events_CaptureProgressEvent e);
    public delegate void _DSC_MVCam1Events_NotifyImageReadyOnMemory2EventHandler(object sender, _DSC_MVCam1Events_NotifyImageReadyOnMemory2Event e);

    /// <summary>
    /// button and shift are shorts of the form AxSC_MVCam1's ButtonCode and ShiftCode compute: bit
    /// 1 means left button or Shift, 2 right or Control, 4 middle or Alt.
    /// </summary>
    public class _DSC_MVCam1Events_MouseDownEvent
    {
        public short button; public short shift; public int x; public int y;
        public _DSC_MVCam1Events_MouseDownEvent(short button, short shift, int x, int y) { this.button = button; this.shift = shift; this.x = x; this.y = y; }
    }

    /// <summary>
    /// It has the same fields as the mouse-down class but is a type of its own, so a handler
    /// written for one event cannot be attached to the other.
    /// </summary>
    public class _DSC_MVCam1Events_MouseUpEvent
    {
        public short button; public short shift; public int x; public int y;
        public _DSC_MVCam1Events_MouseUpEvent(short button, short shift, int x, int y) { this.button = button; this.shift = shift; this.x = x; this.y = y; }
    }

    /// <summary>
    /// AxSC_MVCam1 draws the live image only while the connection status is 3; this carries a
    /// change from oldStatus to newStatus.
    /// </summary>
    public class _DSC_MVCam1Events_ConnectionStatusChangedEvent
    {
        public int oldStatus; public int newStatus;
        public _DSC_MVCam1Events_ConnectionStatusChangedEvent(int oldStatus, int newStatus) { this.oldStatus = oldStatus; this.newStatus = newStatus; }
    }

    public class _DSC_MVCam1Events_ReRegisterUserLicenceEvent
    {
        public int status;
        public _DSC_MVCam1Events_ReRegisterUserLicenceEvent(int status) { this.status = status; }
    }

    public class _DSC_MVCam1Events_NewObjectDetectedEvent
    {
        public int status; public int objCounter; public int autoBrightnessSteadyState; public int numValidCorners;
        public _DSC_MVCam1Events_NewObjectDetectedEvent(int status, int objCounter, int autoBrightnessSteadyState, int numValidCorners)
        { this.status = status; this.objCounter = objCounter; this.autoBrightnessSteadyState = autoBrightnessSteadyState; this.numValidCorners = numValidCorners; }
    }

    /// <summary>A handler that sets handled (≠ 0) takes the image itself, and the camera writes no file.</summary>
    public class _DSC_MVCam1Events_NotifyImageReadyOnMemoryEvent
    {
        public short pImg; public int width; public int heigth; public int bitperpixel; public sbyte handled;
        public _DSC_MVCam1Events_NotifyImageReadyOnMemoryEvent(short pImg, int width, int heigth, int bitperpixel, sbyte handled)
        { this.pImg = pImg; this.width = width; this.heigth = heigth; this.bitperpixel = bitperpixel; this.handled = handled; }
    }

    public class _DSC_MVCam1Events_SinglePageReadyEvent
    {
        public int iPageIndex;
        public _DSC_MVCam1Events_SinglePageReadyEvent(int iPageIndex) { this.iPageIndex = iPageIndex; }
    }

    public class _DSC_MVCam1Events_CaptureProgressEvent
    {
        public int iProgress;
        public _DSC_MVCam1Events_CaptureProgressEvent(int iProgress) { this.iProgress = iProgress; }
    }

    /// <summary>The pixels are in the shared memory "Sceye_OCX_NotifyImage"; pImg carries nothing usable.</summary>
    public class _DSC_MVCam1Events_NotifyImageReadyOnMemory2Event
    {
        /// <summary>
        /// Adds dPI to the fields of NotifyImageReadyOnMemoryEvent; the other fields keep the same
        /// names and order.
        /// </summary>
        public short pImg; public int width; public int heigth; public int bitperpixel; public int dPI; public sbyte handled;
        public _DSC_MVCam1Events_NotifyImageReadyOnMemory2Event(short pImg, int width, int heigth, int bitperpixel, int dPI, sbyte handled)
        { this.pImg = pImg; this.width = width; this.heigth = heigth; this.bitperpixel = bitperpixel; this.dPI = dPI; this.handled = handled; }
    }
}
