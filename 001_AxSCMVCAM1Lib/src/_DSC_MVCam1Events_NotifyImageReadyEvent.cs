/*
 * Holds NotifyImageReady's file name; handlers may overwrite it, and the multicaster then copies
 * it back.
 */
namespace AxSC_MVCAM1Lib
{
    public class _DSC_MVCam1Events_NotifyImageReadyEvent
    {
        public string fileName;

        public _DSC_MVCam1Events_NotifyImageReadyEvent(string fileName)
        {
            this.fileName = fileName;
        }
    }

}
