using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Torvozo.WebCam;

namespace GBasicCS
{
    /// <summary>
    /// A camera as GPicture uses it: pick one of GetAllDevices, ShowWindow its live picture in a
    /// PictureBox, CaptureBitmap as often as wanted, then Stop. It is a device of the suite's webcam
    /// library, Torvozo.WebCam (099_TorvozoWebCam), whose DShowDevice.GetAllDevices lists the
    /// cameras.
    /// </summary>
    public class WebCamDevice
    {
        private readonly IWebCamDevice _device;
        private IWebCam _webcam;

        private WebCamDevice(IWebCamDevice device)
        {
            _device = device;
        }

        /// <summary>The computer's cameras, in the order of their index.</summary>
        public static WebCamDevice[] GetAllDevices()
        {
            return DShowDevice.GetAllDevices().Select(d => new WebCamDevice(d)).ToArray();
        }

        /// <summary>Starts the live picture in picture; False when the camera cannot show it.</summary>
        public bool ShowWindow(PictureBox picture)
        {
            try
            {
                _webcam = _device.CreateWebCam(picture);
                _webcam.StartPreview();
                return true;
            }
            catch (Exception)
            {
                Stop();
                return false;
            }
        }

        /// <summary>The current frame, or Nothing when the live picture is not running.</summary>
        public Bitmap CaptureBitmap()
        {
            return _webcam == null ? null : _webcam.CaptureBitmap();
        }

        /// <summary>Ends the live picture and frees the camera.</summary>
        public void Stop()
        {
            if (_webcam != null)
            {
                _webcam.Dispose();
                _webcam = null;
            }
        }
    }
}
