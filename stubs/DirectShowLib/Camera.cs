// Stand-in for the webcam behind DirectShow (a device this machine lacks): the one video input device
// is an image file, named by the setting CameraImage of DirectShowLib.dll.config (a path relative to
// that file's folder). Its frames are that image, at the image's size or the size set through
// IAMStreamConfig, 15 a second while the graph runs.
using System;
using System.Configuration;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;

namespace DirectShowLib
{
    /// <summary>Names a device: here the image file that plays the camera.</summary>
    public class DeviceMoniker
    {
        internal readonly string ImageFile;
        internal DeviceMoniker(string imageFile) { ImageFile = imageFile; }
    }

    public class DsDevice
    {
        private DsDevice(string name, DeviceMoniker moniker) { Name = name; Mon = moniker; }

        public string Name { get; private set; }
        public DeviceMoniker Mon { get; private set; }

        /// <summary>The devices of a category: for video input devices the camera the setting names, if its file is there.</summary>
        public static DsDevice[] GetDevicesOfCat(Guid FilterCategory)
        {
            if (FilterCategory != DirectShowLib.FilterCategory.VideoInputDevice) return new DsDevice[0];
            // The assembly's own file, not the copy a host that shadow-copies (xunit, ASP.NET) loaded.
            string location = new Uri(typeof(DsDevice).Assembly.CodeBase).LocalPath;
            var setting = ConfigurationManager.OpenExeConfiguration(location).AppSettings.Settings["CameraImage"];
            if (setting == null) return new DsDevice[0];
            string file = Path.Combine(Path.GetDirectoryName(location), setting.Value);
            if (!File.Exists(file)) return new DsDevice[0];
            return new[] { new DsDevice(Path.GetFileNameWithoutExtension(file), new DeviceMoniker(file)) };
        }
    }

    /// <summary>The camera's capture filter: a capture pin (with its format, IAMStreamConfig) and a preview pin.</summary>
    internal class Camera : Filter
    {
        private class CapturePin : Pin, IAMStreamConfig
        {
            public CapturePin(Camera owner) : base(owner, PinDirection.Output, "Capture", PinCategory.Capture) { }
            public int GetFormat(out AMMediaType pmt) { return ((Camera)Owner).GetFormat(out pmt); }
            public int SetFormat(AMMediaType pmt) { return ((Camera)Owner).SetFormat(pmt); }
        }

        private const int FramesPerSecond = 15;
        private readonly string _imageFile;
        private Size _size;
        private Frame _frame;
        private Thread _stream;
        private volatile bool _running;

        public Camera(string imageFile)
        {
            _imageFile = imageFile;
            using (var image = Image.FromFile(imageFile)) _size = image.Size;
            Pins.Add(new CapturePin(this));
            Pins.Add(new Pin(this, PinDirection.Output, "Preview", PinCategory.Preview));
        }

        public int GetFormat(out AMMediaType pmt)
        {
            var header = new VideoInfoHeader();
            header.BmiHeader = new BitmapInfoHeader
            {
                Size = Marshal.SizeOf(typeof(BitmapInfoHeader)), Width = _size.Width, Height = _size.Height, Planes = 1,
                BitCount = 24, ImageSize = Frame.Stride(_size.Width) * _size.Height
            };
            pmt = new AMMediaType { majorType = MediaType.Video, subType = MediaSubType.RGB24, formatType = FormatType.VideoInfo };
            pmt.formatSize = Marshal.SizeOf(typeof(VideoInfoHeader));
            pmt.formatPtr = Marshal.AllocCoTaskMem(pmt.formatSize);
            Marshal.StructureToPtr(header, pmt.formatPtr, false);
            return HResult.S_OK;
        }

        public int SetFormat(AMMediaType pmt)
        {
            if (pmt.formatType != FormatType.VideoInfo || pmt.formatPtr == IntPtr.Zero) return HResult.VFW_E_TYPE_NOT_ACCEPTED;
            var header = (VideoInfoHeader)Marshal.PtrToStructure(pmt.formatPtr, typeof(VideoInfoHeader));
            if (header.BmiHeader.Width <= 0 || header.BmiHeader.Height <= 0) return HResult.VFW_E_TYPE_NOT_ACCEPTED;
            _size = new Size(header.BmiHeader.Width, header.BmiHeader.Height);
            _frame = null;
            return HResult.S_OK;
        }

        // The image at the frame size, and its bytes as a bottom-up RGB24 DIB.
        private Frame MakeFrame()
        {
            var picture = new Bitmap(_size.Width, _size.Height, PixelFormat.Format24bppRgb);
            using (var image = Image.FromFile(_imageFile))
            using (var g = Graphics.FromImage(picture))
                g.DrawImage(image, new Rectangle(Point.Empty, _size));
            int stride = Frame.Stride(_size.Width);
            var bits = new byte[stride * _size.Height];
            var data = picture.LockBits(new Rectangle(Point.Empty, _size), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            try
            {
                for (int y = 0; y < _size.Height; y++)
                    Marshal.Copy(data.Scan0 + y * data.Stride, bits, (_size.Height - 1 - y) * stride, _size.Width * 3);
            }
            finally { picture.UnlockBits(data); }
            return new Frame(picture, bits);
        }

        internal override int Run()
        {
            try { _frame = MakeFrame(); }
            catch (Exception) { return HResult.E_FAIL; }
            _running = true;
            _stream = new Thread(Stream) { IsBackground = true, Name = "Camera stand-in" };
            _stream.Start();
            return HResult.S_OK;
        }

        internal override void Stop()
        {
            _running = false;
            if (_stream != null && _stream != Thread.CurrentThread) _stream.Join();
            _stream = null;
        }

        private void Stream()
        {
            var clock = System.Diagnostics.Stopwatch.StartNew();
            while (_running)
            {
                var frame = _frame ?? (_frame = MakeFrame());
                foreach (var pin in Pins)
                {
                    var input = pin.Connected;
                    if (input != null) input.Owner.Receive(frame, clock.Elapsed.TotalSeconds);
                }
                Thread.Sleep(1000 / FramesPerSecond);
            }
        }
    }
}
