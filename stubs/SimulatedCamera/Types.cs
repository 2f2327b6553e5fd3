// Stand-in for the camera's COM type library SC_MVCAM1Lib: the event interface that the wrapper's
// multicaster (001) implements and the enums that the programs name.
namespace SC_MVCAM1Lib
{
    /// <summary>The camera's event sink: the device calls these, the wrapper's multicaster raises them.</summary>
    public interface _DSC_MVCam1Events
    {
        void Initialized();
        void CamError();
        void LiveStreamOn();
        void LiveStreamOff();
        void CamClosed();
        void CamOpen();
        void MouseDown(short button, short shift, int x, int y);
        void MouseUp(short button, short shift, int x, int y);
        void NotifyImageReady(ref string fileName);
        void DblClick();
        void ConnectionStatusChanged(int oldStatus, int newStatus);
        void ReRegisterUserLicence(int status);
        void NewObjectDetected(int status, int objCounter, int autoBrightnessSteadyState, int numValidCorners);
        void NotifyImageReadyOnMemory(ref short pImg, int width, int heigth, int bitperpixel, ref sbyte handled);
        void SinglePageReady(int iPageIndex);
        void CaptureProgress(int iProgress);
        void NotifyImageReadyOnMemory2(ref short pImg, int width, int heigth, int bitperpixel, int dPI, ref sbyte handled);
    }

    public enum SCConnectionStatus { ccDisconnected = 0, ccConnected = 3 }

    /// <summary>Colour modes of GetLastFrameExt: 1 colour, 2 grey, 3 black/white, NC (colour with natural colour exposure).</summary>
    public enum SCColorMode { ccColorModeColor = 1, ccColorModeGrey = 2, ccColorModeBW = 3, ccColorModeNC = 5 }

    /// <summary>Query numbers of GetInternalState that the programs name.</summary>
    public enum SCInternalState { cisCombiningExposure = 20 }

    /// <summary>Indices of SetSpecialFeatures that the programs name (18 is "single A5 without flipping").</summary>
    public enum SCSpecialFeatures { ssfSingleA4WithoutFlipping = 19 }
}
