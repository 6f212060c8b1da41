// Stand-in for DirectShowLib (DirectShow for .NET): the identifiers, media types, interfaces and helper
// classes the webcam library (099_TorvozoWebCam) calls. The filters behind the interfaces are in
// Graph.cs; the camera is a device this machine lacks, played by an image file (Camera.cs).
using System;
using System.Runtime.InteropServices;

namespace DirectShowLib
{
    public static class FilterCategory
    {
        public static readonly Guid VideoInputDevice = new Guid("860BB310-5D01-11D0-BD3B-00A0C911CE86");
    }

    public static class PinCategory
    {
        public static readonly Guid Capture = new Guid("FB6C4281-0353-11D1-905F-0000C0CC16BA");
        public static readonly Guid Preview = new Guid("FB6C4282-0353-11D1-905F-0000C0CC16BA");
    }

    public static class MediaType
    {
        public static readonly Guid Video = new Guid("73646976-0000-0010-8000-00AA00389B71");
    }

    public static class MediaSubType
    {
        public static readonly Guid RGB24 = new Guid("E436EB7D-524F-11CE-9F53-0020AF0BA770");
    }

    public static class FormatType
    {
        public static readonly Guid VideoInfo = new Guid("05589F80-C356-11CE-BF01-00AA0055595A");
    }

    /// <summary>A GUID passed where DirectShow may also take none.</summary>
    public class DsGuid
    {
        private readonly Guid _guid;
        public DsGuid(Guid guid) { _guid = guid; }
        public static explicit operator DsGuid(Guid guid) { return new DsGuid(guid); }
        public static implicit operator Guid(DsGuid guid) { return guid == null ? Guid.Empty : guid._guid; }
        public override string ToString() { return _guid.ToString(); }
    }

    public enum PinDirection { Input, Output }

    public enum OABool { False = 0, True = -1 }

    public static class DsHlp
    {
        public const OABool OATRUE = OABool.True;
    }

    [Flags]
    public enum WindowStyle { ClipChildren = 0x02000000, ClipSiblings = 0x04000000, Child = 0x40000000 }

    /// <summary>Graph events. The stand-in's graph posts none.</summary>
    public enum EventCode { }

    [StructLayout(LayoutKind.Sequential)]
    public struct BitmapInfoHeader
    {
        public int Size;
        public int Width;
        public int Height;
        public short Planes;
        public short BitCount;
        public int Compression;
        public int ImageSize;
        public int XPelsPerMeter;
        public int YPelsPerMeter;
        public int ClrUsed;
        public int ClrImportant;
    }

    /// <summary>The format block of a video media type (FormatType.VideoInfo).</summary>
    [StructLayout(LayoutKind.Sequential)]
    public class VideoInfoHeader
    {
        public BitmapInfoHeader BmiHeader;
    }

    /// <summary>A media type; formatPtr is a format block in task memory, freed by DsUtils.FreeAMMediaType.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public class AMMediaType
    {
        public Guid majorType;
        public Guid subType;
        public Guid formatType;
        public IntPtr formatPtr;
        public int formatSize;
    }

    public struct PinInfo
    {
        public IBaseFilter filter;
        public PinDirection dir;
        public string name;
    }

    public interface IBaseFilter
    {
        int EnumPins(out IEnumPins ppEnum);
    }

    public interface IEnumPins
    {
        int Next(int cPins, IPin[] ppPins, IntPtr pcFetched);
        int Reset();
    }

    public interface IPin
    {
        int ConnectedTo(out IPin ppPin);
        int QueryPinInfo(out PinInfo pInfo);
    }

    public interface IAMStreamConfig
    {
        int GetFormat(out AMMediaType pmt);
        int SetFormat(AMMediaType pmt);
    }

    public interface IFilterGraph2
    {
        int AddFilter(IBaseFilter pFilter, string pName);
        int RemoveFilter(IBaseFilter pFilter);
        int Disconnect(IPin ppin);
        int AddSourceFilterForMoniker(DeviceMoniker pMoniker, object pCtx, string lpcwstrFilterName, out IBaseFilter ppFilter);
    }

    public interface IMediaControl
    {
        int Run();
        int Stop();
    }

    public interface IVideoWindow
    {
        int put_Owner(IntPtr Owner);
        int put_WindowStyle(WindowStyle WindowStyle);
        int SetWindowPosition(int Left, int Top, int Width, int Height);
        int put_Visible(OABool Visible);
        int NotifyOwnerMessage(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam);
    }

    public interface IMediaEventEx
    {
        int SetNotifyWindow(IntPtr hwnd, int lMsg, IntPtr lInstanceData);
        int GetEvent(out EventCode lEventCode, out IntPtr lParam1, out IntPtr lParam2, int msTimeout);
        int FreeEventParams(EventCode lEvCode, IntPtr lParam1, IntPtr lParam2);
    }

    public interface ICaptureGraphBuilder2
    {
        int SetFiltergraph(IFilterGraph2 pfg);
        int RenderStream(DsGuid PinCategory, DsGuid MediaType, object pSource, IBaseFilter pfCompressor, IBaseFilter pfRenderer);
    }

    public interface IMediaSample { }

    public interface ISampleGrabberCB
    {
        int SampleCB(double SampleTime, IMediaSample pSample);
        int BufferCB(double SampleTime, IntPtr pBuffer, int BufferLen);
    }

    public interface ISampleGrabber
    {
        int SetMediaType(AMMediaType pmt);
        int GetConnectedMediaType(AMMediaType pmt);
        int SetCallback(ISampleGrabberCB pCallback, int WhichMethodToCallback);
    }

    public static class DsError
    {
        public static void ThrowExceptionForHR(int hr)
        {
            // Every failing code becomes a COMException with the code in hex in this stub, without
            // the DirectShow error text the library looks up.
            if (hr < 0) throw new COMException("DirectShow error 0x" + hr.ToString("X8"), hr);
        }
    }

    public static class DsUtils
    {
        public static void FreeAMMediaType(AMMediaType mediaType)
        {
            if (mediaType == null) return;
            if (mediaType.formatPtr != IntPtr.Zero) Marshal.FreeCoTaskMem(mediaType.formatPtr);
            mediaType.formatPtr = IntPtr.Zero;
            mediaType.formatSize = 0;
        }
    }

    public static class DsToString
    {
        public static string AMMediaTypeToString(AMMediaType mediaType)
        {
            return "major " + mediaType.majorType + ", sub " + mediaType.subType + ", format " + mediaType.formatType;
        }
    }

    public static class DsFindPin
    {
        /// <summary>The index-th pin of the filter in that pin category, or null.</summary>
        public static IPin ByCategory(IBaseFilter vSource, Guid PinCategory, int iIndex)
        {
            // Only filters of this stub can be searched, and the category is read from the pin
            // itself, where DirectShow asks each pin through IKsPropertySet.
            foreach (var pin in ((Filter)vSource).Pins)
                if (pin.Category == PinCategory && iIndex-- == 0) return pin;
            return null;
        }
    }

    internal static class HResult
    {
        public const int S_OK = 0, S_FALSE = 1;
        public const int E_NOTIMPL = unchecked((int)0x80004001), E_NOINTERFACE = unchecked((int)0x80004002);
        public const int E_ABORT = unchecked((int)0x80004004), E_FAIL = unchecked((int)0x80004005);
        public const int VFW_E_NOT_CONNECTED = unchecked((int)0x80040209), VFW_E_TYPE_NOT_ACCEPTED = unchecked((int)0x8004022A);
    }
}
