// Stand-in for DirectShow's filter graph (DirectShowLib): filters joined pin to pin, a graph that runs
// them, the capture graph builder that joins a capture device to a renderer or a sample grabber, the
// sample grabber that hands each frame to its callback, and the video renderer, a child window of
// the owner's control that shows the frames.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace DirectShowLib
{
    /// <summary>A frame: its picture and its bytes as an RGB24 DIB (rows bottom-up, each padded to 4 bytes).</summary>
    internal class Frame
    {
        public readonly Bitmap Picture;
        public readonly byte[] Bits;

        public Frame(Bitmap picture, byte[] bits) { Picture = picture; Bits = bits; }

        public static int Stride(int width) { return (width * 3 + 3) & ~3; }
    }

    internal class Pin : IPin
    {
        public readonly Filter Owner;
        public readonly PinDirection Direction;
        public readonly string Name;
        public readonly Guid Category;
        public Pin Connected;

        public Pin(Filter owner, PinDirection direction, string name, Guid category)
        {
            Owner = owner; Direction = direction; Name = name; Category = category;
        }

        public int ConnectedTo(out IPin ppPin)
        {
            ppPin = Connected;
            return Connected == null ? HResult.VFW_E_NOT_CONNECTED : HResult.S_OK;
        }

        public int QueryPinInfo(out PinInfo pInfo)
        {
            pInfo = new PinInfo { filter = Owner, dir = Direction, name = Name };
            return HResult.S_OK;
        }
    }

    internal class PinEnum : IEnumPins
    {
        private readonly List<Pin> _pins;
        private int _next;

        public PinEnum(List<Pin> pins) { _pins = pins; }

        public int Next(int cPins, IPin[] ppPins, IntPtr pcFetched)
        {
            int n = 0;
            while (n < cPins && _next < _pins.Count) ppPins[n++] = _pins[_next++];
            if (pcFetched != IntPtr.Zero) Marshal.WriteInt32(pcFetched, n);
            return n == cPins ? HResult.S_OK : HResult.S_FALSE;
        }

        public int Reset() { _next = 0; return HResult.S_OK; }
    }

    /// <summary>A filter: its pins, and what it does when the graph runs or a frame reaches it.</summary>
    public abstract class Filter : IBaseFilter
    {
        internal readonly List<Pin> Pins = new List<Pin>();

        internal Filter() { }

        public int EnumPins(out IEnumPins ppEnum)
        {
            ppEnum = new PinEnum(Pins);
            return HResult.S_OK;
        }

        /// <summary>The media type the filter takes on an input pin; null when it takes any.</summary>
        internal virtual AMMediaType Accepts { get { return null; } }

        internal virtual int Run() { return HResult.S_OK; }
        internal virtual void Stop() { }

        /// <summary>A frame reaching an input pin.</summary>
        internal virtual void Receive(Frame frame, double sampleTime) { }
    }

    /// <summary>The filter graph: its filters, run and stopped together; its video window is the renderer's.</summary>
    public class FilterGraph : IFilterGraph2, IMediaControl, IVideoWindow, IMediaEventEx
    {
        private readonly List<Filter> _filters = new List<Filter>();
        private bool _running;
        internal VideoRenderer Renderer;

        /// <summary>
        /// The name is ignored in this stub, unlike DirectShow, which records it as the filter's
        /// name in the graph.
        /// </summary>
        public int AddFilter(IBaseFilter pFilter, string pName)
        {
            _filters.Add((Filter)pFilter);
            return HResult.S_OK;
        }

        public int RemoveFilter(IBaseFilter pFilter)
        {
            var filter = (Filter)pFilter;
            foreach (var pin in filter.Pins) Disconnect(pin);
            _filters.Remove(filter);
            if (filter == Renderer) Renderer = null;
            return HResult.S_OK;
        }

        public int Disconnect(IPin ppin)
        {
            var pin = (Pin)ppin;
            if (pin.Connected != null && pin.Connected.Connected == pin) pin.Connected.Connected = null;
            pin.Connected = null;
            return HResult.S_OK;
        }

        public int AddSourceFilterForMoniker(DeviceMoniker pMoniker, object pCtx, string lpcwstrFilterName, out IBaseFilter ppFilter)
        {
            ppFilter = null;
            Camera camera;
            try { camera = new Camera(pMoniker.ImageFile); }
            catch (Exception) { return HResult.E_FAIL; }
            ppFilter = camera;
            return AddFilter(camera, lpcwstrFilterName);
        }

        internal void Add(Filter filter) { _filters.Add(filter); }

        public int Run()
        {
            if (_running) return HResult.S_OK;
            foreach (var filter in _filters)
            {
                int hr = filter.Run();
                if (hr < 0) { Stop(); return hr; }
            }
            _running = true;
            return HResult.S_OK;
        }

        public int Stop()
        {
            foreach (var filter in _filters) filter.Stop();
            _running = false;
            return HResult.S_OK;
        }

        int IVideoWindow.put_Owner(IntPtr Owner) { return Renderer == null ? HResult.E_NOINTERFACE : Renderer.SetOwner(Owner); }
        /// <summary>
        /// The style is ignored in this stub; DirectShow applies it to the video window.
        /// </summary>
        int IVideoWindow.put_WindowStyle(WindowStyle WindowStyle) { return Renderer == null ? HResult.E_NOINTERFACE : HResult.S_OK; }
        int IVideoWindow.SetWindowPosition(int Left, int Top, int Width, int Height) { return Renderer == null ? HResult.E_NOINTERFACE : Renderer.SetPosition(new Rectangle(Left, Top, Width, Height)); }
        int IVideoWindow.put_Visible(OABool Visible) { return Renderer == null ? HResult.E_NOINTERFACE : Renderer.SetVisible(Visible != OABool.False); }
        /// <summary>
        /// Messages are dropped in this stub, unlike DirectShow, which passes them on to the video
        /// window.
        /// </summary>
        int IVideoWindow.NotifyOwnerMessage(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam) { return HResult.S_OK; }

        /// <summary>
        /// Nothing is registered in this stub; DirectShow posts lMsg to hwnd whenever an event is
        /// queued.
        /// </summary>
        int IMediaEventEx.SetNotifyWindow(IntPtr hwnd, int lMsg, IntPtr lInstanceData) { return HResult.S_OK; }

        int IMediaEventEx.GetEvent(out EventCode lEventCode, out IntPtr lParam1, out IntPtr lParam2, int msTimeout)
        {
            lEventCode = 0; lParam1 = IntPtr.Zero; lParam2 = IntPtr.Zero;
            // With no event ever queued, this always gives E_ABORT, the code DirectShow returns
            // when the wait ends with no event.
            return HResult.E_ABORT;
        }

        int IMediaEventEx.FreeEventParams(EventCode lEvCode, IntPtr lParam1, IntPtr lParam2) { return HResult.S_OK; }
    }

    /// <summary>Joins a source's output pin of a category to a renderer (a video renderer when none is given).</summary>
    public class CaptureGraphBuilder2 : ICaptureGraphBuilder2
    {
        private FilterGraph _graph;

        public int SetFiltergraph(IFilterGraph2 pfg)
        {
            _graph = (FilterGraph)pfg;
            return HResult.S_OK;
        }

        /// <summary>
        /// MediaType and pfCompressor are ignored in this stub, so the output pin is joined
        /// straight to the renderer, whereas DirectShow inserts a given compressor between them.
        /// </summary>
        public int RenderStream(DsGuid PinCategory, DsGuid MediaType, object pSource, IBaseFilter pfCompressor, IBaseFilter pfRenderer)
        {
            var output = (Pin)DsFindPin.ByCategory((IBaseFilter)pSource, PinCategory, 0);
            if (output == null || output.Connected != null) return HResult.E_FAIL;
            var renderer = (Filter)pfRenderer;
            if (renderer == null)
            {
                _graph.Renderer = new VideoRenderer();
                _graph.Add(renderer = _graph.Renderer);
            }
            var input = renderer.Pins.Find(p => p.Direction == PinDirection.Input && p.Connected == null);
            if (input == null) return HResult.E_FAIL;
            var wanted = renderer.Accepts;
            if (wanted != null && (wanted.majorType != DirectShowLib.MediaType.Video || wanted.subType != MediaSubType.RGB24)) return HResult.VFW_E_TYPE_NOT_ACCEPTED;
            output.Connected = input;
            input.Connected = output;
            return HResult.S_OK;
        }
    }

    /// <summary>Passes each frame to its callback's BufferCB (callback mode 1, the one used here).</summary>
    public class SampleGrabber : Filter, ISampleGrabber
    {
        private AMMediaType _wanted;
        private ISampleGrabberCB _callback;

        public SampleGrabber()
        {
            Pins.Add(new Pin(this, PinDirection.Input, "Input", Guid.Empty));
            Pins.Add(new Pin(this, PinDirection.Output, "Output", Guid.Empty));
        }

        internal override AMMediaType Accepts { get { return _wanted; } }

        public int SetMediaType(AMMediaType pmt)
        {
            _wanted = new AMMediaType { majorType = pmt.majorType, subType = pmt.subType, formatType = pmt.formatType };
            return HResult.S_OK;
        }

        public int GetConnectedMediaType(AMMediaType pmt)
        {
            var source = Pins[0].Connected;
            if (source == null) return HResult.VFW_E_NOT_CONNECTED;
            AMMediaType format;
            ((Camera)source.Owner).GetFormat(out format);
            pmt.majorType = format.majorType; pmt.subType = format.subType; pmt.formatType = format.formatType;
            pmt.formatPtr = format.formatPtr; pmt.formatSize = format.formatSize;
            return HResult.S_OK;
        }

        public int SetCallback(ISampleGrabberCB pCallback, int WhichMethodToCallback)
        {
            // Only mode 1 is carried out here; mode 0, which in DirectShow hands SampleCB the
            // media sample, gives E_NOTIMPL.
            if (WhichMethodToCallback != 1) return HResult.E_NOTIMPL;
            _callback = pCallback;
            return HResult.S_OK;
        }

        /// <summary>
        /// Frames stop here, unlike DirectShow's sample grabber, which also passes each sample on
        /// through its output pin.
        /// </summary>
        internal override void Receive(Frame frame, double sampleTime)
        {
            var callback = _callback;
            if (callback == null) return;
            var bits = GCHandle.Alloc(frame.Bits, GCHandleType.Pinned);
            try { callback.BufferCB(sampleTime, bits.AddrOfPinnedObject(), frame.Bits.Length); }
            finally { bits.Free(); }
        }
    }

    /// <summary>The video renderer: a child window of the owner's control showing the latest frame.</summary>
    internal class VideoRenderer : Filter
    {
        private class VideoWindow : Control
        {
            public Bitmap Picture;

            public VideoWindow() { SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer, true); }

            protected override void OnPaint(PaintEventArgs e)
            {
                var picture = Picture;
                if (picture != null) e.Graphics.DrawImage(picture, ClientRectangle);
                // Mono copies its back buffer to the window before the buffer's Graphics is flushed, and
                // libgdiplus holds back a frame drawn at its own size until then: flushed here, it is shown.
                e.Graphics.Flush();
            }
        }

        private readonly VideoWindow _window = new VideoWindow { Visible = false };

        public VideoRenderer() { Pins.Add(new Pin(this, PinDirection.Input, "Input", Guid.Empty)); }

        private int OnWindowThread(Action action)
        {
            var parent = _window.Parent;
            if (parent != null && parent.InvokeRequired) parent.Invoke(action); else action();
            return HResult.S_OK;
        }

        /// <summary>
        /// A handle that is not a Windows Forms control of this process gives E_FAIL in this stub,
        /// and an owner of zero disposes the window, where DirectShow only detaches it.
        /// </summary>
        public int SetOwner(IntPtr owner)
        {
            if (owner == IntPtr.Zero) return OnWindowThread(() => { _window.Parent = null; _window.Dispose(); });
            var control = Control.FromHandle(owner);
            if (control == null) return HResult.E_FAIL;
            control.Controls.Add(_window);
            return HResult.S_OK;
        }

        public int SetPosition(Rectangle bounds) { return OnWindowThread(() => _window.Bounds = bounds); }

        public int SetVisible(bool visible) { return OnWindowThread(() => _window.Visible = visible); }

        internal override void Receive(Frame frame, double sampleTime)
        {
            _window.Picture = frame.Picture;
            try
            {
                if (_window.IsHandleCreated) _window.BeginInvoke(new Action(_window.Invalidate));
            }
            catch (InvalidOperationException) { }
        }
    }
}
