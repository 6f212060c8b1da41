/*
 * Builds a DirectShow filter graph for one video capture device, shows its live preview inside a
 * Windows Forms control, and grabs single frames as bitmaps through a sample grabber. The
 * constructor runs createGraph, which adds the device filter and an RGB24 sample grabber without
 * connecting them. StartPreview then renders the preview and capture streams, places the video
 * window, has the grabber read its connected frame size, and runs the graph. Graph events arrive
 * as a private window message on a hidden Listener control; the handler drains the event queue and
 * forwards every message to the video window. Dispose releases the listener and the grabber, then
 * stops the graph, removes the filters and releases the COM objects.
 */
using System;
using System.Diagnostics;
using DirectShowLib;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Imaging;

namespace Torvozo.WebCam
{
    public partial class DShowCapture : IWebCam
    {
        #region Constants

        /// <summary>
        /// WM_USER (0x0400) plus one: a private message id handed to SetNotifyWindow, so the graph
        /// posts its event notifications to the Listener's window.
        /// </summary>
        private const int WM_GRAPHNOTIFY = 0x0400 + 1;

        #endregion

        #region Streaming Graph State

        /// <summary>
        /// Null means no graph exists, either before createGraph or after destroyGraph. Created
        /// means the filters are added but unconnected. Rendered means RenderGraph has connected
        /// the streams; derenderGraph moves Rendered back to Created.
        /// </summary>
        protected enum GraphState
        {
            Null,
            Created,
            Rendered,
        }

        #endregion
        
        #region Listener class

        /// <summary>
        /// A hidden control used only for its window handle. Every message goes to the callback
        /// first and then to the default processing.
        /// </summary>
        private class Listener: Control
        {
            private MessageCallBack _callBack;

            public Listener(MessageCallBack callBack)
            {
                _callBack = callBack;
            }

            protected override void WndProc(ref Message m)
            {
                _callBack(ref m);
                base.WndProc(ref m);
            }
        }

        #endregion

        #region Delegates

        private delegate void MessageCallBack(ref Message m);

        #endregion

        #region Tracage

        /// <summary>
        /// A static event shared by all instances, raised with a null sender at Verbose level.
        /// Graph event handling and the grabber's size report both write to it.
        /// </summary>
        public static event EventHandler<TraceEventArgs> Trace;

        private static void OnTrace(string message)
        {
            if (Trace != null)
                Trace(null, new TraceEventArgs(TraceLevel.Verbose, message));
        }

        public static void OnTrace(string format, params object[] args)
        {
            OnTrace(String.Format(format, args));
        }

        #endregion

        #region Import methods

        /// <summary>
        /// Used by the grabber's BufferCB to copy a delivered frame into the buffer that
        /// CaptureBitmap allocated.
        /// </summary>
        [DllImport("Kernel32.dll", EntryPoint = "RtlMoveMemory")]
        private static extern void CopyMemory(
             IntPtr Destination,
             IntPtr Source,
             [MarshalAs(UnmanagedType.U4)] int Length
         );


        #endregion
        #region Variables

        /// <summary>
        /// graphState keeps createGraph and RenderGraph from running twice. isPreviewRendered
        /// becomes true only after mediaControl.Run succeeds.
        /// </summary>
        private GraphState graphState = GraphState.Null;
        private bool isPreviewRendered = false;
        
        private DShowDevice _device;
        private DsDevice videoDevice;
        /// <summary>
        /// graphBuilder is a single FilterGraph object; mediaControl, videoWindow and mediaEventEx
        /// are that same object cast to other interfaces in createGraph.
        /// </summary>
        private IFilterGraph2 graphBuilder;         // Filter Graph
        private IMediaControl mediaControl;         // Media Control
        private IVideoWindow videoWindow;           // Video Window
        private IMediaEventEx mediaEventEx;         // Media Event Ex
        private ICaptureGraphBuilder2 captureGraphBuilder;  // Capture Graph Builder
        private IAMStreamConfig videoStreamConfig;  // Video configuration

        private IBaseFilter videoDeviceFilter;      // Video Capture Device

        /// <summary>
        /// Both collections are built lazily by their properties and disposed whenever the graph is
        /// created or destroyed.
        /// </summary>
        private SourceCollection videoSources;      // Collection of video sources
        private PropertyPageCollection propertyPages; // Collection of property pages

        private ISampleGrabber sampleGrabber;
        
        /// <summary>
        /// When empty, the video window fills the control's client area. The rectangle is read only
        /// when SetupVideoWindow runs.
        /// </summary>
        private Rectangle rectPreview = Rectangle.Empty;

        private Listener listener;
        private Grabber grabber;
        private Control ctrlPreview;
        #endregion

        #region Constructor

        /// <summary>
        /// The listener must exist before createGraph, because SetNotifyWindow needs its handle. If
        /// building the graph fails, Dispose releases whatever was created and the exception is
        /// rethrown.
        /// </summary>
        public DShowCapture(DShowDevice dShowDevice, Control control)
        {
            _device = dShowDevice;
            videoDevice = dShowDevice.Device;
            ctrlPreview = control;
            listener = new Listener(new MessageCallBack(WndProc));
            try
            {
                createGraph();
            }
            catch (Exception e)
            {
                Dispose();
                throw e;
            }
        }

        #endregion

        #region IWebCam Members

        public IWebCamDevice WebCamDevice
        {
            get { return _device; }
        }

        public bool IsPreviewing
        {
            get { return isPreviewRendered; }
        }

        /// <summary>
        /// Only stores the rectangle. Since RenderGraph returns early once the graph is Rendered, a
        /// new position applies only at the next render.
        /// </summary>
        public void SetPreviewPosition(Rectangle rect)
        {
            rectPreview = rect;
        }

        /// <summary>
        /// Does nothing once the graph exists. The grabber's media type is set before the grabber
        /// joins the graph, so the later connection is negotiated as RGB24. The IAMStreamConfig of
        /// the device's first capture pin is kept for FrameSize. Source and property-page
        /// collections are dropped because they were built against a previous filter.
        /// </summary>
        private void createGraph()
        {
            if (graphState == GraphState.Created || graphState ==GraphState.Rendered)
                return;

            graphBuilder = (IFilterGraph2)new FilterGraph();
            captureGraphBuilder = (ICaptureGraphBuilder2)new CaptureGraphBuilder2();
            mediaControl = (IMediaControl)this.graphBuilder;
            videoWindow = (IVideoWindow)this.graphBuilder;
            mediaEventEx = (IMediaEventEx)this.graphBuilder;

            DsError.ThrowExceptionForHR(mediaEventEx.SetNotifyWindow(listener.Handle, WM_GRAPHNOTIFY, IntPtr.Zero));

            object grabberObject = new SampleGrabber();
            sampleGrabber = grabberObject as ISampleGrabber;
            ConfigureSampleGrabber();

            DsError.ThrowExceptionForHR(captureGraphBuilder.SetFiltergraph(graphBuilder));

            DsError.ThrowExceptionForHR(graphBuilder.AddSourceFilterForMoniker(videoDevice.Mon, null, videoDevice.Name, out videoDeviceFilter));
            IPin pin = DsFindPin.ByCategory(videoDeviceFilter, PinCategory.Capture, 0);

            videoStreamConfig = pin as IAMStreamConfig;
            DsError.ThrowExceptionForHR(graphBuilder.AddFilter((IBaseFilter)sampleGrabber, "Ds.NET Grabber"));


            if (videoSources!=null) 
                videoSources.Dispose();
            videoSources = null;

            if (propertyPages != null)
                propertyPages.Dispose();
            propertyPages = null;

            graphState = GraphState.Created;
        }

        /// <summary>
        /// The preview pin goes to the default video renderer. The capture pin is connected into
        /// the sample grabber, which is passed as the sink.
        /// </summary>
        private void RenderGraph()
        {
            if (graphState == GraphState.Rendered)
                return;

            DsError.ThrowExceptionForHR(captureGraphBuilder.RenderStream((DsGuid)PinCategory.Preview, (DsGuid)MediaType.Video, videoDeviceFilter, null, null));
            DsError.ThrowExceptionForHR(captureGraphBuilder.RenderStream((DsGuid)PinCategory.Capture, (DsGuid)MediaType.Video, videoDeviceFilter, null, (IBaseFilter)sampleGrabber));

            SetupVideoWindow();

            graphState = GraphState.Rendered;
        }

        /// <summary>
        /// Making the control the owner and giving the video window a child style draws the video
        /// inside that control. For example, with an empty rectPreview and a 320x240 client area,
        /// the window is placed at 0,0 with size 320x240.
        /// </summary>
        private void SetupVideoWindow()
        {
            DsError.ThrowExceptionForHR(videoWindow.put_Owner(ctrlPreview.Handle));
            
            DsError.ThrowExceptionForHR(videoWindow.put_WindowStyle(WindowStyle.Child | WindowStyle.ClipSiblings | WindowStyle.ClipChildren));

            if (rectPreview.IsEmpty)
                videoWindow.SetWindowPosition(0,0,ctrlPreview.ClientSize.Width, ctrlPreview.ClientSize.Height);
            else
                videoWindow.SetWindowPosition(rectPreview.Left, rectPreview.Top, rectPreview.Width, rectPreview.Height);

            DsError.ThrowExceptionForHR(videoWindow.put_Visible(DsHlp.OATRUE));

        }

        /// <summary>
        /// The order is required. The graph must be rendered before SaveGrabberVideoSizeInfo, which
        /// reads the grabber's connected media type, and that size must be known before frames are
        /// captured.
        /// </summary>
        public void StartPreview()
        {
            if (isPreviewRendered)
                return;

            RenderGraph();

            grabber.SaveGrabberVideoSizeInfo();

            DsError.ThrowExceptionForHR(this.mediaControl.Run());
            isPreviewRendered = true;
        }

        /// <summary>
        /// Only stops the graph; it stays Rendered. A later StartPreview therefore skips
        /// RenderGraph but still re-reads the grabber size and runs the graph again.
        /// </summary>
        public void StopPreview()
        {
            if (!isPreviewRendered)
                return;

            if (mediaControl != null)
                mediaControl.Stop();

            isPreviewRendered = false;
        }

        #endregion

        #region Video Format Methods

        public Size FrameSize
        {
            get { return GetVideoSize(); }
            set { SetVideoSize(value); }
        }

        /// <summary>
        /// Reads the capture pin's current format, overwrites the width and height in its
        /// VideoInfoHeader, and submits it back. Bit count and image size are left as they were.
        /// The media type is freed even if SetFormat fails.
        /// </summary>
        private void SetVideoSize(Size size)
        {
            AMMediaType mediaType;
            DsError.ThrowExceptionForHR(videoStreamConfig.GetFormat(out mediaType));

            try
            {
                VideoInfoHeader videoInfoHeader = new VideoInfoHeader();
                Marshal.PtrToStructure(mediaType.formatPtr, videoInfoHeader);
                videoInfoHeader.BmiHeader.Width = size.Width;
                videoInfoHeader.BmiHeader.Height = size.Height;
                Marshal.StructureToPtr(videoInfoHeader, mediaType.formatPtr, false);
                DsError.ThrowExceptionForHR(videoStreamConfig.SetFormat(mediaType));
            }
            finally
            {
                DsUtils.FreeAMMediaType(mediaType);
                mediaType = null;
            }
        }

        /// <summary>
        /// Reports the size in the capture pin's current format, which can differ from the size the
        /// grabber recorded at StartPreview.
        /// </summary>
        private Size GetVideoSize()
        {
            AMMediaType mediaType;
            DsError.ThrowExceptionForHR(videoStreamConfig.GetFormat(out mediaType));
            try
            {
                VideoInfoHeader videoInfoHeader = new VideoInfoHeader();
                Marshal.PtrToStructure(mediaType.formatPtr, videoInfoHeader);
                return new Size(videoInfoHeader.BmiHeader.Width, videoInfoHeader.BmiHeader.Height);
            }
            finally
            {
                DsUtils.FreeAMMediaType(mediaType);
                mediaType = null;
            }
        }

        #endregion

        #region Image capture handling

        /// <summary>
        /// Asking for RGB24 makes every delivered frame 24-bit, which the grabber's copy routine
        /// relies on at three bytes per pixel. The requested type is freed right after
        /// SetMediaType. A callback mode of 1 selects BufferCB rather than SampleCB.
        /// </summary>
        private void ConfigureSampleGrabber()
        {
            AMMediaType mediaType = new AMMediaType();
            mediaType.majorType = MediaType.Video;
            mediaType.subType = MediaSubType.RGB24;
            mediaType.formatType = FormatType.VideoInfo;
            
            DsError.ThrowExceptionForHR(sampleGrabber.SetMediaType(mediaType));
            DsUtils.FreeAMMediaType(mediaType);
            mediaType = null;

            grabber = new Grabber(sampleGrabber);

            DsError.ThrowExceptionForHR(sampleGrabber.SetCallback(grabber, 1)); 
        }

        /// <summary>
        /// Depends on the frame size the grabber stored during StartPreview, and blocks until the
        /// next frame arrives or the grabber times out.
        /// </summary>
        public Bitmap CaptureBitmap()
        {
            return grabber.CaptureBitmap();
        }

        #endregion

        #region Graph Events

        /// <summary>
        /// The graph message triggers the event drain. Every message, graph or not, is then passed
        /// to NotifyOwnerMessage while a video window exists.
        /// </summary>
        private void WndProc(ref Message m)
        {
            switch (m.Msg)
            {
                case WM_GRAPHNOTIFY:
                    HandleGraphEvent();
                    break;
            }
            if (this.videoWindow!=null)
                this.videoWindow.NotifyOwnerMessage(m.HWnd, m.Msg, m.WParam, m.LParam);
        }

        /// <summary>
        /// Counts calls to HandleGraphEvent; it only numbers the trace lines, so events handled in
        /// one call share a number.
        /// </summary>
        private int eventCounter;

        /// <summary>
        /// GetEvent with a zero timeout returns 0 while events are queued, so the loop empties the
        /// queue without waiting. The parameters of each event are freed before the next one is
        /// read. The control is refreshed once, and only if at least one event was read.
        /// </summary>
        public void HandleGraphEvent()
        {
            if (this.mediaEventEx == null)
                return;

            eventCounter++;

            EventCode eventCode;
            IntPtr param1, param2;

            bool refreshControl = false;

            while (this.mediaEventEx.GetEvent(out eventCode, out param1, out param2, 0) == 0)
            {
                refreshControl = true;

                OnTrace("{0,3} - MediaEventEx : {1,-20}  {2,10} {3,10}", eventCounter, eventCode, param1, param2);

                DsError.ThrowExceptionForHR(this.mediaEventEx.FreeEventParams(eventCode, param1, param2));
            }

            if (refreshControl && ctrlPreview!=null)
                ctrlPreview.Refresh();
        }

        #endregion

        #region Property access methods

        /// <summary>
        /// Built on first use from the capture graph builder, the device filter and VideoSources. A
        /// failure while building is swallowed, leaving the property null.
        /// </summary>
        public PropertyPageCollection PropertyPages
        {
            get
            {
                if (propertyPages == null)
                {
                    try
                    {
                        propertyPages = new PropertyPageCollection(captureGraphBuilder, videoDeviceFilter, VideoSources);
                    }
                    catch (Exception) { };
                }
                return propertyPages;
            }
        }

        public Source VideoSource
        {
            get { return VideoSources.CurrentSource; }
            set { VideoSources.CurrentSource = value; }
        }


        /// <summary>
        /// Without a capture graph builder an empty collection is made. An exception during
        /// construction is swallowed, so the result can be null.
        /// </summary>
        public SourceCollection VideoSources
        {
            get
            {
                if (videoSources == null)
                {
                    try
                    {
                        if (captureGraphBuilder != null)
                        {
                            videoSources = new SourceCollection(captureGraphBuilder, videoDeviceFilter);
                        }
                        else
                        {
                            videoSources = new SourceCollection();
                        }
                    }
                    catch (Exception) 
                    {};
                }
                return videoSources;
            }
        }

        #endregion

        #region IDisposable Members

        /// <summary>
        /// A derendering error is ignored so the rest of the teardown still runs. The graph stops
        /// posting to the listener, the device filter is removed, the collections are disposed, and
        /// each COM object is released and its field cleared. The forced collection and finalizer
        /// wait follow the releases.
        /// </summary>
        protected void destroyGraph()
        {
            try
            {
                derenderGraph();
            }
            catch { };

            graphState = GraphState.Null;

            if (mediaEventEx != null)
                mediaEventEx.SetNotifyWindow(IntPtr.Zero, WM_GRAPHNOTIFY, IntPtr.Zero);

            if (videoDeviceFilter != null)
                graphBuilder.RemoveFilter(videoDeviceFilter);

            if (videoSources != null) 
                videoSources.Dispose();
            videoSources = null;

            if (propertyPages != null)
                propertyPages.Dispose();
            propertyPages = null;
            
            if (graphBuilder != null)
                ReleaseComObject(graphBuilder); graphBuilder = null;
            if (captureGraphBuilder != null)
                ReleaseComObject(captureGraphBuilder); captureGraphBuilder = null;
            if (videoDeviceFilter != null)
                ReleaseComObject(videoDeviceFilter); videoDeviceFilter = null;
            mediaControl = null;
            videoWindow = null;
            mediaEventEx = null;
            // Release and zero DirectShow interfaces
            GC.Collect();
            GC.WaitForPendingFinalizers();

        }

        /// <summary>
        /// Releases a DirectShow object that is a COM object; a managed one has nothing to release.
        /// </summary>
        private static void ReleaseComObject(object o)
        {
            if (Marshal.IsComObject(o))
                Marshal.ReleaseComObject(o);
        }

        /// <summary>
        /// Stops the graph, hides the video window and detaches it from the control. Clearing
        /// videoWindow also stops WndProc from forwarding messages. A rendered graph returns to
        /// Created, and every filter connected downstream of the device filter is removed.
        /// </summary>
        protected void derenderGraph()
        {
            if (mediaControl!=null)
                mediaControl.Stop();

            if (videoWindow != null)
            {
                videoWindow.put_Visible(OABool.False);
                videoWindow.put_Owner(IntPtr.Zero);
                videoWindow = null;
            }

            if (graphState == GraphState.Rendered)
            {
                graphState = GraphState.Created;
                if (videoDeviceFilter != null)
                    removeDownstream(videoDeviceFilter, true);
            }
        }


        /// <summary>
        /// Walks the filter's pins one at a time until Next returns nonzero. When a pin is
        /// connected to another filter's input pin, that filter's own downstream chain is cleared
        /// first; then both pins are disconnected and the filter is removed. For example, with
        /// device→A→B, B is removed before A. Each pin, pin-info filter and enumerator obtained is
        /// released.
        /// </summary>
        protected void removeDownstream(IBaseFilter filter, bool removeFirstFilter)
        {
            IEnumPins pinEnum;
            int hr = filter.EnumPins(out pinEnum);
            pinEnum.Reset();
            if (hr == 0 && pinEnum!=null)
            {
                IPin[] pins = new IPin[1];
                do
                {
                    hr = pinEnum.Next(1, pins, IntPtr.Zero);
                    if (hr == 0 && pins[0]!=null)
                    {
                        IPin otherPin = null;
                        pins[0].ConnectedTo(out otherPin);
                        if (otherPin != null)
                        {
                            PinInfo pinInfo = new PinInfo();
                            hr = otherPin.QueryPinInfo(out pinInfo);
                            if (hr == 0 && pinInfo.dir == PinDirection.Input)
                            {
                                removeDownstream(pinInfo.filter, true);
                                graphBuilder.Disconnect(otherPin);
                                graphBuilder.Disconnect(pins[0]);
                                graphBuilder.RemoveFilter(pinInfo.filter);
                            }
                            Marshal.ReleaseComObject(pinInfo.filter);
                            Marshal.ReleaseComObject(otherPin);
                        }
                        Marshal.ReleaseComObject(pins[0]);
                    }
                } while (hr == 0);
                Marshal.ReleaseComObject(pinEnum);
                pinEnum = null;
            }
        }

        /// <summary>
        /// The listener and the grabber are disposed before the graph is torn down. The null checks
        /// let the constructor call Dispose on a partly built object.
        /// </summary>
        public void Dispose()
        {
            ctrlPreview = null;


            if (listener!=null)
            {
                listener.Dispose();
                listener = null;
            }


            if (grabber != null)
            {
                grabber.Dispose();
                grabber = null;
            }


            destroyGraph();
        }

        #endregion
    }
}
