using System.Linq;
using System.Windows.Forms;
using DirectShowLib;

namespace Torvozo.WebCam
{
    /// <summary>
    /// A camera: one of DirectShow's video input devices, whose webcam sessions are DShowCapture
    /// graphs.
    /// </summary>
    public class DShowDevice : IWebCamDevice
    {
        public DShowDevice(int index, DsDevice device)
        {
            Index = index;
            Device = device;
        }

        public DsDevice Device { get; private set; }

        public int Index { get; private set; }

        public string Name
        {
            get { return Device.Name; }
        }

        public IWebCam CreateWebCam(Control control)
        {
            return new DShowCapture(this, control);
        }

        /// <summary>The computer's cameras, indexed in the order DirectShow lists them.</summary>
        public static DShowDevice[] GetAllDevices()
        {
            return DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice).Select((device, index) => new DShowDevice(index, device)).ToArray();
        }
    }
}
