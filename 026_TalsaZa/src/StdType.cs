namespace StdType {
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// OLE Automation's picture interface (stdole's IPictureDisp), as the type library names it. It
    /// is dispatch-only; GetPicture and SetPicture pass it.
    /// </summary>
    [Guid("7BF80981-BF32-101A-8BBB-00AA00300CAB")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IPictureDisp {
    }
}
