/*
 * Declares a COM dispatch interface that lets managed code call an existing component object by
 * DispId, with no managed implementation behind any member. Each call on an object cast to _DLead
 * goes through IDispatch::Invoke: the runtime packs the arguments into VARIANTs according to their
 * C# types and the MarshalAs and ComAlias markings, and the component picks the member by number,
 * not by name. Handles travel as 32-bit ints, colors as OLE_COLOR uints, strings as BSTRs and
 * loosely typed buffers as VARIANTs. Most members return a short that comes back unchanged rather
 * than as an exception. Pairs of get_ and set_ members that share one DispId form indexed
 * properties. The interface imposes no call order; any sequencing is up to the component.
 */
namespace TalsaZa {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// TypeLibType 4112 combines the FDispatchable (4096) and FHidden (16) flags, and InterfaceType
    /// 2 is InterfaceIsIDispatch, so the runtime never binds to a vtable and every call becomes an
    /// Invoke with the member's DispId. With ComImport, a cast to this type succeeds only on a COM
    /// object whose QueryInterface accepts this exact GUID, so the GUID must stay identical to the
    /// component's registered one.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4112)))]
    [System.Runtime.InteropServices.GuidAttribute("00110001-B1BA-11CE-ABC6-F5B2E79D9E3F")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface _DLead {
        
        /// <summary>
        /// DispId -552 is the stock OLE control identifier for an about box; negative IDs are
        /// reserved for such standard members, so it must not be renumbered to match the positive
        /// run below. Because the return is void, no status comes back, and only a failed Invoke
        /// shows up, as a thrown exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-552)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AboutBox();
        
        /// <summary>
        /// From here the DispIds identify the component's own members, and the number alone selects
        /// what runs: renaming a method is harmless, but changing its ID rebinds the call to
        /// something else. iDim crosses as a 16-bit short, so values above 32767 cannot be
        /// expressed. The short result is returned as-is for the caller to inspect.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(282)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Average(short iDim);
        
        /// <summary>
        /// Has the same shape as Average, one short in and a short out, and the component tells
        /// them apart only by DispId 283 versus 282; swapping the two IDs would silently swap which
        /// member runs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(283)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Median(short iDim);
        
        /// <summary>
        /// iChange is a signed short, so negative values such as -20 pass through unaltered; no
        /// range check happens on this side, so the accepted range is decided entirely by the
        /// component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(284)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Contrast(short iChange);
        
        /// <summary>
        /// Takes no arguments, so Invoke receives an empty argument list; any input this member
        /// uses must already be held by the component object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(285)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Despeckle();
        
        /// <summary>
        /// Parameterless with a short result; that value is the only thing this declaration hands
        /// back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(286)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Flip();
        
        /// <summary>
        /// Bits per pixel travels as a short; typical depths like 8 or 24 fit easily, and which
        /// depths are accepted is decided by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(287)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Grayscale(short iBitsPerPixel);
        
        /// <summary>
        /// If the component does not recognise a DispId, Invoke fails and the runtime throws a
        /// COMException instead of returning a short, so each ID in this run must exist on the
        /// component for the call to succeed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(288)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short HistoEqualize();
        
        /// <summary>
        /// The angle is a 16-bit short here, so fractional angles cannot be passed; compare Rotate,
        /// whose angle is a 32-bit int, and AnnRotate, whose angle is a float.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(289)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Hue(short iAngle);
        
        /// <summary>
        /// Same single signed short in, short out shape as Contrast; under dispatch binding the
        /// short is packed as a VT_I2 VARIANT before the component sees it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(290)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Intensity(short iChange);
        
        /// <summary>
        /// Parameterless; the short return is the sole result channel.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(291)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Invert();
        
        /// <summary>
        /// hWnd is typed stdole.OLE_HANDLE, a 32-bit handle, so a managed IntPtr must be narrowed
        /// to int first, for example with ToInt32, which requires the value to fit in 32 bits.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(292)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short TwainAcquire([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hWnd);
        
        /// <summary>
        /// Same single hWnd argument as TwainAcquire; the component distinguishes the two only by
        /// DispIds 293 and 292.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(293)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short TwainSelect([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hWnd);
        
        /// <summary>
        /// Another single signed short adjustment; like Contrast and Intensity, its limits are
        /// known only to the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(294)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Sharpen(short iChange);
        
        /// <summary>
        /// Same iChange shape as Sharpen at the neighbouring DispId 294, so swapping the two calls
        /// compiles without any warning.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(295)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Saturation(short iChange);
        
        /// <summary>
        /// Parameterless like Flip; the two are told apart only by DispIds 286 and 296.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(296)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Reverse();
        
        /// <summary>
        /// Takes nothing and returns a short; no region is passed, unlike RepaintRect, which takes
        /// a rectangle and an erase flag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(297)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ForceRepaint();
        
        /// <summary>
        /// Takes the same iDim short as Average and Median, so the argument range is equally
        /// limited to 16 bits.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(298)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Mosaic(short iDim);
        
        /// <summary>
        /// iType is a plain short code rather than an enum, so the compiler cannot check that a
        /// value is one the component understands; a wrong code reaches the component unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(299)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SpatialFilter(short iType);
        
        /// <summary>
        /// Same short type-code argument as SpatialFilter; the two codes belong to different
        /// DispIds, so a value valid for one need not be valid for the other.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(300)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short BinaryFilter(short iType);
        
        /// <summary>
        /// pszName is marshaled as a BSTR, and a null managed string becomes a null BSTR. Dispatch
        /// arguments are positional, so the four shorts must stay in this order; swapping the
        /// declarations of iBitsPerPixel and iQuality would feed each value into the other's slot
        /// at the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Save([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszName, short iFormat, short iBitsPerPixel, short iQuality, short iModify);
        
        /// <summary>
        /// A single short level count; zero or negative values are not rejected on this side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Posterize(short iLevels);
        
        /// <summary>
        /// The result is marshaled as an interface pointer typed as stdole.IPictureDisp, so the
        /// caller gets a runtime callable wrapper around the component's picture object, or null
        /// for a null pointer; the wrapper keeps that COM object alive until released or collected.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")]
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        stdole.IPictureDisp GetPicture();
        
        /// <summary>
        /// Accepts any object that implements stdole.IPictureDisp. It is marshaled as an interface
        /// pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetPicture([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")] stdole.IPictureDisp pPicture);
        
        /// <summary>
        /// crFill is an OLE_COLOR in 0x00BBGGRR form, so pure red is 0x000000FF (255) and pure blue
        /// 0x00FF0000 (16711680); a high byte of 0x80 instead names a system color index. iAngle is
        /// a 32-bit int, wider than the short angles of Hue and FastRotate.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Rotate(int iAngle, short iFlags, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint crFill);
        
        /// <summary>
        /// Two shorts passed positionally, direction first and depth second; their valid ranges are
        /// defined by the component alone.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Emboss(short iDirection, short iDepth);
        
        /// <summary>
        /// Range first, channel second, both shorts; since the types match, a swapped pair compiles
        /// and dispatches without complaint.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AddNoise(short iRange, short iChannel);
        
        /// <summary>
        /// Low and high bounds arrive as separate shorts; nothing here checks that iLow does not
        /// exceed iHigh, so any such rule is applied by the component alone.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(308)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short IntensityDetect(short iLow, short iHigh);
        
        /// <summary>
        /// Uses the same OLE_COLOR encoding as Rotate's crFill;
        /// System.Drawing.ColorTranslator.ToOle produces this form as an int that casts to uint,
        /// for example ToOle(Color.Red) gives 255.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(309)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Fill([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint crFill);
        
        /// <summary>
        /// Parameterless; it works only on state already held by the component object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(310)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short StretchIntensity();
        
        /// <summary>
        /// Parameterless with a short result, like StretchIntensity just before it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(311)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Deskew();
        
        /// <summary>
        /// Gamma is an integer short, so a fractional gamma cannot be passed directly; how integers
        /// map to gamma values is decided by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(312)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GammaCorrect(short iGamma);
        
        /// <summary>
        /// bHorizontal is marshaled as a VARIANT_BOOL, where true travels as -1 and false as 0;
        /// crFill is another OLE_COLOR, and the angle is a short as in Hue.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(313)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Shear(short iAngle, bool bHorizontal, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint crFill);
        
        /// <summary>
        /// Width and height are single-precision floats (VT_R4), so fractional sizes cross the
        /// boundary intact; the unit is chosen by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(314)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short CreateBitmap(float fWidth, float fHeight, short iBitsPerPixel);
        
        /// <summary>
        /// Takes an hDC handle narrowed to int plus a rectangle given as left, top, width and
        /// height rather than right and bottom: an area 100 by 50 starting at (10, 20) is passed as
        /// 10, 20, 100, 50.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Render([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hDC, float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// The return alias marks the int as an OLE_HANDLE; to use it with managed handle types it
        /// must be widened, for example with new IntPtr(value). Ownership of the handle is not
        /// expressed in this signature.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(316)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetBitmapDC();
        
        /// <summary>
        /// Parameterless: it names no handle, so whatever it acts on is held inside the component
        /// rather than supplied by the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(317)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ReleaseBitmapDC();
        
        /// <summary>
        /// Mixes a short type code with a 32-bit int angle, so the angle accepts a far wider range
        /// than iType.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(318)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Halftone(short iType, int iAngle);
        
        /// <summary>
        /// iFlags is a short, so at most 16 flag bits can be combined, for example 1 | 4 = 5; the
        /// meaning of each bit is defined by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(319)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Size(float fWidth, float fHeight, short iFlags);
        
        /// <summary>
        /// A single short flags word; the result is only a short, so no data comes back through
        /// this call itself.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(320)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Copy(short iFlags);
        
        /// <summary>
        /// Same single-short-flags shape as Copy at the neighbouring DispId 320.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(321)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Paste(short iFlags);
        
        /// <summary>
        /// A BSTR name followed by bits, page and page-count shorts; because the page values are
        /// 16-bit, pages above 32767 cannot be requested.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(322)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Load([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszName, short iBitsPerPixel, short iPage, short iPages);
        
        /// <summary>
        /// hDIB is a handle passed by value as a 32-bit int; whether the component keeps or copies
        /// it is not expressed in this signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetDIB([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hDIB);
        
        /// <summary>
        /// Returns an OLE_HANDLE as int; its type matches SetDIB's hDIB argument, so the value can
        /// be passed there directly.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(324)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetDIB();
        
        /// <summary>
        /// Three handles travel as separate ints in hDC, hBitmap, hPalette order; since all share
        /// type int, passing them in the wrong order compiles and dispatches silently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(325)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetDDB([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hDC, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hBitmap, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hPalette);
        
        /// <summary>
        /// Takes an hDC and returns another OLE_HANDLE int, matching SetDDB's handle arguments in
        /// type.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(326)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetDDB([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hDC);
        
        /// <summary>
        /// iChannel is a short code; the get_ and set_RemapTable accessors further down address
        /// values on the same object by short index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(327)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short RemapIntensity(short iChannel);
        
        /// <summary>
        /// Its only output is a short; no array comes back through this signature, so bulk values
        /// can only be read through other members such as get_HistogramTable, which returns an int
        /// per short index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(328)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GetHistogram(short iChannel);
        
        /// <summary>
        /// Four positional shorts; ColorResList at DispId 402 has exactly the same parameter list,
        /// so one can be called in place of the other without any compile error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(329)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ColorRes(short iBitsPerPixel, short iPalette, short iDither, short iColors);
        
        /// <summary>
        /// Same hDC-plus-rectangle layout as Render, with the rectangle again as left, top, width,
        /// height.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(330)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Capture([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hDC, float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Unlike most flag arguments here, iFlags is a 32-bit int, so bits up to bit 31 are
        /// expressible.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(331)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ColorSeparate(int iFlags);
        
        /// <summary>
        /// Same 32-bit flags argument as ColorSeparate; the two differ only by DispIds 332 and 331.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(332)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ColorMerge(int iFlags);
        
        /// <summary>
        /// A bitmap handle as int followed by short flags; no rectangle is passed, so any placement
        /// must come from the component's own state.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(333)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Underlay([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hBitmap, short iFlags);
        
        /// <summary>
        /// Eight positional arguments: a destination rectangle, a bitmap handle, a source left and
        /// top, then 32-bit flags. No source width or height is passed, and with four consecutive
        /// floats first, a reordered rectangle compiles unnoticed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(334)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Combine(float fLeft, float fTop, float fWidth, float fHeight, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hBitmap, float fSrcLeft, float fSrcTop, int iFlags);
        
        /// <summary>
        /// Four floats in left, top, width, height order; SetDstClipRect, SetSrcRect and
        /// SetSrcClipRect take the identical list, so calling the wrong one compiles and dispatches
        /// without complaint.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(335)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetDstRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Same four-float rectangle as SetDstRect, bound to DispId 336.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(336)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetDstClipRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Same rectangle shape; the component tells it apart from the destination setters only by
        /// DispId 337.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(337)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetSrcRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Same rectangle shape again, at DispId 338.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(338)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetSrcClipRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Takes a rectangle in the same left, top, width, height form; a zero width or height is
        /// not rejected on this side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(339)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Trim(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// A single signed short change, like Contrast but at DispId 340.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short HistoContrast(short iChange);
        
        /// <summary>
        /// A BSTR name plus a short page number; the short result is all that returns directly.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(341)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GetFileInfo([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszName, short iPage);
        
        /// <summary>
        /// Extends Save's leading name, format, bits and quality arguments with a float stamp width
        /// and height and a short stamp bit depth; it has no iModify, so Save's argument list
        /// cannot be reused positionally.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(342)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SaveWithStamp([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszName, short iFormat, short iBitsPerPixel, short iQuality, float fStampWidth, float fStampHeight, short iStampBits);
        
        /// <summary>
        /// A single BSTR name; a null string marshals as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(343)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short LoadStamp([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszName);
        
        /// <summary>
        /// Returns void, unlike the short-returning rectangle setters, so no status is available;
        /// only a failed Invoke surfaces, as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetRubberBandRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Returns an OLE_HANDLE as int, with the same narrowing constraints as the other handle
        /// results.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetClientDC();
        
        /// <summary>
        /// Parameterless like ReleaseBitmapDC: it takes no handle, so what it acts on lives in the
        /// component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(346)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ReleaseClientDC();
        
        /// <summary>
        /// The db-prefixed members from DispId 347 return void or bool rather than a short, so
        /// their failures are reported differently: the void ones report nothing but an Invoke
        /// exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbAddNew();
        
        /// <summary>
        /// Void and parameterless like dbAddNew; no status comes back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(348)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbDelete();
        
        /// <summary>
        /// Void and parameterless; it depends entirely on state already held by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbEdit();
        
        /// <summary>
        /// lRows is a signed 32-bit count, so negative values are expressible; how zero or negative
        /// counts are handled is up to the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(350)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbMove(int lRows);
        
        /// <summary>
        /// Void and parameterless, like the neighbouring dbMove members at DispIds 352 to 354.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(351)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbMoveFirst();
        
        /// <summary>
        /// Void with no arguments; the component tells it apart from dbMoveFirst only by DispId 352
        /// versus 351.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(352)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbMoveLast();
        
        /// <summary>
        /// Void and parameterless, at DispId 353.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(353)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbMoveNext();
        
        /// <summary>
        /// Void and parameterless, at DispId 354.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(354)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbMovePrev();
        
        /// <summary>
        /// Void and parameterless; nothing here prevents further db calls afterwards, so any such
        /// rule lives in the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(355)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void dbClose();
        
        /// <summary>
        /// Takes an hDC and returns an OLE_HANDLE int; its type fits SetDDB's hPalette argument.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(356)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetPalette([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hDC);
        
        /// <summary>
        /// Returns a VARIANT_BOOL that the runtime converts to a managed bool, so -1 arrives as
        /// true and 0 as false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool dbRequery();
        
        /// <summary>
        /// Three BSTR arguments in connect, SQL, field order, then 32-bit options; all three are
        /// plain strings, so a mix-up between them is not caught at compile time. The result is a
        /// bool rather than a short status.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(358)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool dbOpen([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszConnect, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszSQL, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszField, int iOptions);
        
        /// <summary>
        /// Carries the same format, bits and quality trio as Save, without the file name or
        /// iModify, and returns a short unlike most db members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(359)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short dbUpdate(short iFormat, short iBitsPerPixel, short iQuality);
        
        /// <summary>
        /// Returns an OLE_HANDLE int; its type matches PrintEnd's hDC argument, so the value can be
        /// handed straight back.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(360)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int PrintStart();
        
        /// <summary>
        /// Takes an hDC as int and returns nothing, so no status is available from this call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(361)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PrintEnd([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hDC);
        
        /// <summary>
        /// Another single hWnd member, at DispId 362, with the same 32-bit narrowing requirement as
        /// TwainAcquire.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(362)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short TwainRealize([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hWnd);
        
        /// <summary>
        /// Takes an hWnd and returns a short; get_TwainSourceList further down returns a BSTR per
        /// short index on the same object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(363)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short TwainEnumSources([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hWnd);
        
        /// <summary>
        /// Passes a short type and a BSTR key and returns nothing; IsSupportLocked takes the same
        /// short type and returns a bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(364)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnlockSupport(short iType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszKey);
        
        /// <summary>
        /// The bool comes back as a converted VARIANT_BOOL, with 0 as false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(365)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsSupportLocked(short iType);
        
        /// <summary>
        /// Has Load's bits, page and page-count trio without a file name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(366)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short StartFeedLoad(short iBitsPerPixel, short iPage, short iPages);
        
        /// <summary>
        /// Parameterless with a short result, at the DispId right after StartFeedLoad.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(367)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short StopFeedLoad();
        
        /// <summary>
        /// phMem and piSize are passed by reference (VT_BYREF), so the component can write a handle
        /// and a size back into the caller's variables; C# requires both to be assigned before the
        /// call. The handle is an int, so it shares the 32-bit limit of every OLE_HANDLE here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(368)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SaveMemory([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] ref int phMem, short iFormat, short iBitsPerPixel, short iQuality, ref int piSize);
        
        /// <summary>
        /// Takes the handle and size by value, matching the types SaveMemory writes back, with
        /// Load's bits, page and page-count shorts between them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(369)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short LoadMemory([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hMem, short iBitsPerPixel, short iPage, short iPages, int iSize);
        
        /// <summary>
        /// A handle, a short page and an int size, all by value, so nothing is written back to the
        /// caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(370)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GetMemoryInfo([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hMem, short iPage, int iSize);
        
        /// <summary>
        /// vBuffer is marshaled as a VARIANT, so a managed byte[] becomes a SAFEARRAY of VT_UI1
        /// inside it. iSize travels separately and nothing here ties it to the array length, for
        /// example a 1024-byte array with iSize 512 is not rejected by this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(371)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short FeedLoad([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object vBuffer, int iSize);
        
        /// <summary>
        /// Takes an hRgn int and returns a bool converted from VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(372)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DeleteRgnHandle([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hRgn);
        
        /// <summary>
        /// Parameterless with a short result; no handle is named, so it acts on state inside the
        /// component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(373)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short FreeRgn();
        
        /// <summary>
        /// Returns a plain int with no OLE_HANDLE alias, unlike GetRgnHandle next to it, so it is
        /// not marked as a handle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(374)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetRgnArea();
        
        /// <summary>
        /// Returns an OLE_HANDLE int; its type fits SetRgnHandle's and DeleteRgnHandle's hRgn
        /// arguments.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(375)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetRgnHandle();
        
        /// <summary>
        /// Takes a point as two floats and returns a converted VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(376)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsPtInRgn(float fx, float fy);
        
        /// <summary>
        /// Offsets travel as floats, so negative and fractional shifts such as -5 and 2.5 are
        /// expressible.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(377)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short OffsetRgn(float fDx, float fDy);
        
        /// <summary>
        /// crMatch is an OLE_COLOR; iCombineMode is a short code that SetRgnColor, SetRgnHandle,
        /// SetRgnEllipse, SetRgnRect, SetRgnRoundRect and SetRgnPolygon each take as their last
        /// argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(378)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetRgnColor([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint crMatch, short iCombineMode);
        
        /// <summary>
        /// An hRgn int, a float offset pair and the combine mode; the offsets come before the mode,
        /// so positional order matters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(379)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetRgnHandle([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hRgn, float fDx, float fDy, short iCombineMode);
        
        /// <summary>
        /// A left, top, width, height rectangle followed by the combine mode; a 40 by 20 area at
        /// (5, 5) is passed as 5, 5, 40, 20, mode.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(380)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetRgnEllipse(float fLeft, float fTop, float fWidth, float fHeight, short iCombineMode);
        
        /// <summary>
        /// Same argument list as SetRgnEllipse, so the two can be swapped without any compile
        /// error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(381)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetRgnRect(float fLeft, float fTop, float fWidth, float fHeight, short iCombineMode);
        
        /// <summary>
        /// Seven arguments: the rectangle, two extra floats for the corner ellipse's width and
        /// height, then the combine mode.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(382)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetRgnRoundRect(float fLeft, float fTop, float fWidth, float fHeight, float fWidthEllipse, float fHeightEllipse, short iCombineMode);
        
        /// <summary>
        /// Takes a float point and returns a converted VARIANT_BOOL, like IsPtInRgn at DispId 376.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(383)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsPtInFloater(float fx, float fy);
        
        /// <summary>
        /// Returns an OLE_HANDLE int, with the usual 32-bit limit.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(384)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetFloaterHandle();
        
        /// <summary>
        /// Same four-float rectangle as SetDstRect, at DispId 385.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(385)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetFloaterDstRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Same four-float rectangle as SetDstClipRect, at DispId 386.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(386)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetFloaterDstClipRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Takes no coordinates, only a fill mode and the combine mode; among the members here,
        /// set_PolygonX and set_PolygonY are the ones that store float values by short index under
        /// polygon names.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(387)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetRgnPolygon(short iFillMode, short iCombineMode);
        
        /// <summary>
        /// A rectangle plus a bool that travels as VARIANT_BOOL; the rectangle is again left, top,
        /// width, height.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(388)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short RepaintRect(float fLeft, float fTop, float fWidth, float fHeight, bool bErase);
        
        /// <summary>
        /// Takes an hObject int and a 32-bit tag; AnnGetTag returns the same int type, and
        /// AnnGetObjectFromTag takes it as lTag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(389)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetTag([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, int iTag);
        
        /// <summary>
        /// Returns a plain int, not an OLE_HANDLE, for the given hObject.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(390)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AnnGetTag([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Returns a short for the given hObject; the values it can take are defined by the
        /// component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(391)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnGetType([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// A BSTR file name, a short format and a bool; the bool travels as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(392)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSave([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszFile, short iFormat, bool fSelected);
        
        /// <summary>
        /// A BSTR file name and a short page; the page is limited to 16 bits as in Load.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(393)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnLoad([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszFile, short iPage);
        
        /// <summary>
        /// Two bools sit side by side, so swapping them compiles and dispatches silently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(394)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnCopy(short iFormat, bool fSelected, bool fEmpty);
        
        /// <summary>
        /// Parameterless, at DispId 395 next to AnnCopy.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(395)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnPaste();
        
        /// <summary>
        /// A single bool, sent as VARIANT_BOOL -1 or 0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(396)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnRealize(bool fRedactOnly);
        
        /// <summary>
        /// fHorz must be passed even when bUseHorz is false, since none of these parameters is
        /// optional in C#; a placeholder such as 0 still crosses the boundary.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(397)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnFlip(bool bUseHorz, float fHorz, bool bSelected);
        
        /// <summary>
        /// Same shape as AnnFlip with a bool, a float and a bool; the two differ only by DispId 398
        /// versus 397.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(398)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnReverse(bool bUseVert, float fVert, bool bSelected);
        
        /// <summary>
        /// Five arguments: a bool, a float center, a float angle and a bool; the angle is a float
        /// here, unlike Rotate's int and FastRotate's short.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(399)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnRotate(bool bUseCenter, float fCenterX, float fCenterY, float fAngle, bool bSelected);
        
        /// <summary>
        /// A short item index and a BSTR text; a null managed string becomes a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(400)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetAutoText(short iItem, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszText);
        
        /// <summary>
        /// The BSTR result is converted to a managed string and the runtime frees the BSTR after
        /// copying it; a null BSTR arrives as null.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string AnnGetAutoText(short iItem);
        
        /// <summary>
        /// Same four positional shorts as ColorRes; only DispId 402 distinguishes it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ColorResList(short iBitsPerPixel, short iPalette, short iDither, short iColors);
        
        /// <summary>
        /// Returns a plain 32-bit int with no alias.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(403)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetColorCount();
        
        /// <summary>
        /// A short index and an hBitmap int; the index is 16-bit, so positions above 32767 cannot
        /// be named.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(404)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short InsertBitmapListItem(short iIndex, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hBitmap);
        
        /// <summary>
        /// Returns only a short; the read-only float accessors get_LoadResolutionWidth and
        /// get_LoadResolutionHeight at DispIds 488 and 489 are indexed by short.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(405)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ReadLoadResolutions([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszFile);
        
        /// <summary>
        /// A short format and a float width and height; the floats pass fractional values intact.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(406)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetLoadResolution(short iFormat, float fWidth, float fHeight);
        
        /// <summary>
        /// Takes only a short format and returns a short, so no float values come back through this
        /// call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(407)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GetLoadResolution(short iFormat);
        
        /// <summary>
        /// pServer is a plain int with no handle alias or interface marshaling, so whatever the
        /// caller passes arrives as a 32-bit number.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(408)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GetServerBitmap(int pServer);
        
        /// <summary>
        /// Same plain-int argument as GetServerBitmap, at DispId 409.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(409)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetServerBitmap(int pServer);
        
        /// <summary>
        /// Index and count are both shorts; zero or negative counts are passed through unchecked.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(410)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DeleteBitmapListItems(short iIndex, short iCount);
        
        /// <summary>
        /// A handle and a size, both int and by value, matching the types AnnSaveMemory writes
        /// back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(411)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnLoadMemory([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hMem, int iSize);
        
        /// <summary>
        /// Mirrors SaveMemory's by-reference handle and size pair, so both variables must be
        /// assigned before the call and may be overwritten by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(412)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSaveMemory([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] ref int phMem, short iFormat, bool bSelected, ref int piSize);
        
        /// <summary>
        /// A left, top, width, height rectangle as four floats, the same list as DrawRectangle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(413)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DrawEllipse(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Same argument list as DrawEllipse, so the two can be swapped without any compile error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(414)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DrawRectangle(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// Unlike the rectangle members, takes two endpoints: a line from (10, 20) to (110, 70) is
        /// passed as 10, 20, 110, 70, not as a width and height of 100 and 50.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(415)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DrawLine(float fX1, float fY1, float fX2, float fY2);
        
        /// <summary>
        /// A float position followed by a BSTR text; the position comes first, unlike DrawText,
        /// which leads with the text.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(416)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DrawTextOut(float fx, float fy, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszText);
        
        /// <summary>
        /// Returns a float measure instead of a short, so that float is the only output and there
        /// is no separate status.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(417)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float DrawTextWidth([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszText);
        
        /// <summary>
        /// Same BSTR-in, float-out shape as DrawTextWidth, at DispId 418.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(418)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float DrawTextHeight([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszText);
        
        /// <summary>
        /// A left, top, width, height rectangle of floats, with a short result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(419)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ZoomToRect(float fLeft, float fTop, float fWidth, float fHeight);
        
        /// <summary>
        /// A single short threshold, at DispId 420.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(420)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Solarize(short iThreshold);
        
        /// <summary>
        /// Another single short threshold, so a value meant for Solarize compiles here too.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(421)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AutoTrim(short iThreshold);
        
        /// <summary>
        /// Takes the same iDim short as Average and Median.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(422)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short MinFilter(short iDim);
        
        /// <summary>
        /// Same iDim shape as MinFilter; only DispId 423 versus 422 tells them apart.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(423)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short MaxFilter(short iDim);
        
        /// <summary>
        /// Another single iDim short, at DispId 424.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(424)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Oilify(short iDim);
        
        /// <summary>
        /// The VARIANT result is unpacked into whatever managed type matches its VT tag, such as
        /// string for VT_BSTR, int for VT_I4 or an array for a SAFEARRAY, so callers must test the
        /// runtime type before casting.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(425)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object ReadComment([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszFile, short iPage, short iIndex);
        
        /// <summary>
        /// Returns a plain int count-typed value for the given hObject, with no handle alias.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(426)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AnnGetPointCount([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Returns a VARIANT; when it holds a SAFEARRAY the caller receives a managed array, whose
        /// length can be checked against AnnGetPointCount for the same hObject.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(427)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object AnnGetPointX([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Same VARIANT return shape as AnnGetPointX, at DispId 428.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(428)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object AnnGetPointY([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Returns a short, so values above 32767 cannot be reported.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(429)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnGetSelectCount();
        
        /// <summary>
        /// Returns a VARIANT unpacked by VT tag, like AnnGetPointX; the caller must test its
        /// runtime type before use.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(430)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object AnnGetSelectList();
        
        /// <summary>
        /// The angle is a short here, narrower than Rotate's int; no fill color is passed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(431)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short FastRotate(short iAngle);
        
        /// <summary>
        /// Float offsets and a bool; negative offsets such as -3.5 are expressible.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(432)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnMove(float dxOffset, float dyOffset, bool bSelected);
        
        /// <summary>
        /// BackgroundImage is an OLE_HANDLE int, so only a 32-bit handle value can be passed, not
        /// an image object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(433)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DrawShape(short uShape, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int BackgroundImage);
        
        /// <summary>
        /// Leads with a BSTR text and then a handle int; DrawTextOut is a separate member at DispId
        /// 416 with a different argument list.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(434)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DrawText([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string szText, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int ForegroundImage);
        
        /// <summary>
        /// Parameterless with a short result, at DispId 435.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(435)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short WindowLevel();
        
        /// <summary>
        /// Parameterless; the short result is its only direct output.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(436)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GetMinMaxVal();
        
        /// <summary>
        /// Parameterless, like GetMinMaxVal at the neighbouring DispId 436.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(437)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short GetMinMaxBits();
        
        /// <summary>
        /// An hObject int, a BSTR key and a bool; AnnUnlock takes the same handle and key types but
        /// no bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(438)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnLock([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszKey, bool fSelected);
        
        /// <summary>
        /// Takes an hObject and a BSTR key; it has no bool, so AnnLock's argument list cannot be
        /// reused positionally.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(439)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnUnlock([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszKey);
        
        /// <summary>
        /// Returns a converted VARIANT_BOOL for the given hObject.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(440)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool AnnGetLocked([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// An hObject int and a bool, sent as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(441)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnUnrealize([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, bool fSelected);
        
        /// <summary>
        /// Two adjacent bools, so swapping them compiles and dispatches silently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(442)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSaveTag(bool fWangMode, bool fSelected);
        
        /// <summary>
        /// An hObject int, a short type and a BSTR; AnnGetHyperlinkString returns a BSTR for the
        /// same hObject.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(443)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetHyperlinkString([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short uType, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszHyperlink);
        
        /// <summary>
        /// Five 32-bit int parameters follow the handle and type, passed positionally;
        /// AnnGetHyperlinkParam reads one back by short index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(444)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetHyperlinkMsg([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short uType, int lParam1, int lParam2, int lParam3, int lParam4, int lParam5);
        
        /// <summary>
        /// Returns a short for the given hObject.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(445)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnGetHyperlinkType([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// The BSTR result becomes a managed string after the runtime copies and frees it; a null
        /// BSTR arrives as null.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispIdAttribute(446)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string AnnGetHyperlinkString([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// An hObject and a short index; it returns a plain int, the same type as the lParam
        /// arguments of AnnSetHyperlinkMsg.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(447)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AnnGetHyperlinkParam([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iParamIndex);
        
        /// <summary>
        /// Two shorts then a BSTR; a null string marshals as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(448)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short PreLoadFilters(short iFixedFilters, short iCachedFilters, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszFilters);
        
        /// <summary>
        /// A single BSTR; IgnoreFilters and PreLoadFilters both take their string last, so the
        /// pszFilters value can be shared between them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(449)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short IgnoreFilters([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszFilters);
        
        /// <summary>
        /// Parameterless with a short result; ZoomToRect is the member here that takes a rectangle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(450)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ZoomIn();
        
        /// <summary>
        /// Another single hWnd member, at DispId 451.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(451)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short TwainCloseSession([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hWnd);
        
        /// <summary>
        /// A single bool, sent as VARIANT_BOOL -1 for true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(452)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ShowPanWin(bool bShow);
        
        /// <summary>
        /// A BSTR name and a short page, with the same 16-bit page limit as Load.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(453)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short DeletePage([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszName, short iPage);
        
        /// <summary>
        /// A BSTR directory, short flags and a float cell width and height.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(454)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short Picturize([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszDirectory, short iFlags, float fCellWidth, float fCellHeight);
        
        /// <summary>
        /// An hObject int, short flags and a BSTR user list; AnnGroup and AnnUngroup take the same
        /// three types in the same order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(455)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnEnumerate([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iFlags, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszUserList);
        
        /// <summary>
        /// Four shorts passed positionally; with identical types, any reordering compiles
        /// unnoticed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(456)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short ContourFilter(short nThreshold, short nDeltaDirection, short nMaximumError, short nOption);
        
        /// <summary>
        /// Nine arguments: two OLE_COLOR ends, for example 0x00000000 for black and 0x00FFFFFF
        /// (16777215) for white, then int low and high, short low and high bits, int min and max,
        /// and a bool. Int and short pairs alternate, so a mislaid pair may still compile after
        /// implicit widening.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(457)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short WindowLevelFillLUT([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint crStart, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint crEnd, int nLow, int nHigh, short nLowBit, short nHighBit, int nMinValue, int nMaxValue, bool bInside);
        
        /// <summary>
        /// An hObject int and short flags, with a short result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(458)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnDestroy([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iFlags);
        
        /// <summary>
        /// Returns an OLE_HANDLE int; that same int type is what the other Ann members take as
        /// hObject.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(459)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AnnCreate(short iType, bool bAutoInsert, bool bVisible);
        
        /// <summary>
        /// Two handle ints followed by a bool; both handles are int, so swapping hContainer and
        /// hObject compiles silently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(460)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnInsert([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hContainer, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, bool bStripContainer);
        
        /// <summary>
        /// An hObject, a float point and a short state, in that order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(461)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnDefine([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, float x, float y, short iState);
        
        /// <summary>
        /// An hObject int and short flags, at DispId 462.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(462)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetAutoDefaults([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iFlags);
        
        /// <summary>
        /// A float point and a bool, sent as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(463)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short SetMousePos(float x, float y, bool bUpdatePos);
        
        /// <summary>
        /// Two adjacent BSTRs, old then new; swapping them compiles and dispatches without
        /// complaint.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(464)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetUser([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pOldUser, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pNewUser, bool bSelected);
        
        /// <summary>
        /// An hObject, a bool, short flags and a BSTR user list; AnnGetVisible returns a bool for
        /// the same hObject.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(465)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetVisible([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, bool bVisible, short iFlags, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszUserList);
        
        /// <summary>
        /// Returns a converted VARIANT_BOOL for the given hObject.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(466)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool AnnGetVisible([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Two adjacent bools after the handle, so swapping bValue and bSelected is not caught at
        /// compile time.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(467)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetSelected([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, bool bValue, bool bSelected);
        
        /// <summary>
        /// Same handle, flags and user-list shape as AnnEnumerate.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(468)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnGroup([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iFlags, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszUserList);
        
        /// <summary>
        /// Same argument list as AnnGroup, so the two can be swapped without any compile error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(469)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnUngroup([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iFlags, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszUserList);
        
        /// <summary>
        /// Takes a handle, an int tag and a bool, and returns an OLE_HANDLE int.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(470)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AnnGetObjectFromTag([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, int lTag, bool bSelected);
        
        /// <summary>
        /// Six arguments: a handle, four shorts and a BSTR user list; with four adjacent shorts,
        /// positional mistakes compile unnoticed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(471)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnSetAutoMenuItemEnable([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iType, short iItem, short iEnable, short iFlags, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pszUserList);
        
        /// <summary>
        /// A handle and two shorts; it has the same leading handle, type and item arguments as the
        /// setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(472)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnGetAutoMenuItemEnable([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, short iType, short iItem);
        
        /// <summary>
        /// vMem is marshaled as a VARIANT, so a byte[] travels as a SAFEARRAY; lSize travels
        /// separately and is not tied to the array length here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(473)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short LoadArray([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object vMem, short iBitsPerPixel, short iPage, short iPages, int lSize);
        
        /// <summary>
        /// Returns a VARIANT; ArraySize takes the same object type, so this result can be passed
        /// straight to it.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(474)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object SaveArray(short iFormat, short iBitsPerPixel, short iQuality);
        
        /// <summary>
        /// A VARIANT buffer and an int size, like LoadArray without the bits and page shorts.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(475)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short AnnLoadArray([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object vMem, int lSize);
        
        /// <summary>
        /// A short format and a bool, returning a VARIANT unpacked by its VT tag.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(476)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object AnnSaveArray(short iFormat, bool bSelected);
        
        /// <summary>
        /// Accepts any VARIANT-convertible object and returns a plain int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(477)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int ArraySize([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object vMem);

        /// <summary>
        /// get_RemapTable and set_RemapTable share DispId 479, which is how dispatch expresses one
        /// indexed property with a reader and a writer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(479)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        short get_RemapTable(short iIndex);
        
        /// <summary>
        /// The index comes first and the new value last (p1), matching the reader's single index
        /// argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(479)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_RemapTable(short iIndex, short p1);

        /// <summary>
        /// Shares DispId 480 with set_HistogramTable; the index is a short, but the stored value is
        /// a 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(480)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int get_HistogramTable(short iIndex);
        
        /// <summary>
        /// Writes an int value at a short index; index range is limited to 16 bits.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(480)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_HistogramTable(short iIndex, int p1);

        /// <summary>
        /// Reads an OLE_COLOR by short index; shares DispId 481 with set_UserPalette.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        [System.Runtime.InteropServices.DispIdAttribute(481)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint get_UserPalette(short iIndex);
        
        /// <summary>
        /// Writes an OLE_COLOR at a short index, for example 0x0000FF00 (65280) for pure green.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(481)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_UserPalette(short iIndex, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// Reads an OLE_HANDLE int by short index; shares DispId 482 with its setter.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")]
        [System.Runtime.InteropServices.DispIdAttribute(482)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int get_ColorPlanes(short iIndex);
        
        /// <summary>
        /// Writes a handle int at a short index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(482)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_ColorPlanes(short iIndex, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int p1);

        /// <summary>
        /// Has no setter on DispId 483, so this indexed bool is read-only through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(483)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool get_InfoPCDRes(short iIndex);

        /// <summary>
        /// Read-only BSTR by short index; the string is copied and the BSTR freed by the runtime.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispIdAttribute(484)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string get_TwainSourceList(short iIndex);

        /// <summary>
        /// Reads a float by short index; shares DispId 485 with set_PolygonX.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(485)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_PolygonX(short iIndex);
        
        /// <summary>
        /// Writes a float at a short index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(485)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_PolygonX(short iIndex, float p1);

        /// <summary>
        /// Same float-by-short-index shape as get_PolygonX, at DispId 486.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(486)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_PolygonY(short iIndex);
        
        /// <summary>
        /// Writes a float at a short index, mirroring set_PolygonX.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(486)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_PolygonY(short iIndex, float p1);

        /// <summary>
        /// Reads an OLE_COLOR by short index; shares DispId 487 with its setter.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        [System.Runtime.InteropServices.DispIdAttribute(487)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint get_AnimationPalette(short iIndex);
        
        /// <summary>
        /// Writes an OLE_COLOR at a short index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(487)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_AnimationPalette(short iIndex, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// Read-only float by short index; no setter shares DispId 488.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(488)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_LoadResolutionWidth(short iIndex);

        /// <summary>
        /// Read-only float by short index at DispId 489, paired in name with
        /// get_LoadResolutionWidth.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(489)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_LoadResolutionHeight(short iIndex);

        /// <summary>
        /// Reads a VARIANT by short index, unpacked into whatever managed type matches its VT tag.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(490)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object get_Comment(short iIndex);
        
        /// <summary>
        /// Takes a VARIANT, so a string is stored as VT_BSTR and an int as VT_I4.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(490)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_Comment(short iIndex, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object p1);

        /// <summary>
        /// Indexed by two float coordinates rather than one short, and returns an OLE_COLOR.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        [System.Runtime.InteropServices.DispIdAttribute(491)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint get_Pixel(float x, float y);
        
        /// <summary>
        /// The two coordinates come first and the new OLE_COLOR last, named p2 because it is the
        /// third argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(491)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_Pixel(float x, float y, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint p2);

        /// <summary>
        /// Unlike the other indexed accessors, the index is a 32-bit int, so positions above 32767
        /// are addressable.
        /// </summary>
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        [System.Runtime.InteropServices.DispIdAttribute(492)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint get_LevelLUT(int iIndex);

        /// <summary>
        /// Writes an OLE_COLOR at an int index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(492)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_LevelLUT(int iIndex, [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// Unlike the load resolution accessors, this float has a setter on the same DispId 493.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(493)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_SaveResolutionWidth(short iIndex);
        
        /// <summary>
        /// Writes a float at a short index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(493)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_SaveResolutionWidth(short iIndex, float p1);

        /// <summary>
        /// Float by short index with a setter on DispId 494.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(494)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_SaveResolutionHeight(short iIndex);
        
        /// <summary>
        /// Writes a float at a short index, mirroring set_SaveResolutionWidth.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(494)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_SaveResolutionHeight(short iIndex, float p1);

        /// <summary>
        /// Indexed by an hObject handle rather than a short position; with Top, Width and Height it
        /// describes one rectangle, for example Left 5, Top 5, Width 30, Height 40.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(495)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_AnnRectLeft([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Writes the float for the given handle; each edge is set independently, so four calls are
        /// needed to move and resize at once.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(495)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_AnnRectLeft([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, float p1);

        /// <summary>
        /// Float by handle index, sharing DispId 496 with its setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(496)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_AnnRectTop([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Writes the float for the given handle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(496)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_AnnRectTop([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, float p1);

        /// <summary>
        /// Float by handle index, sharing DispId 497 with its setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(497)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_AnnRectWidth([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Writes the float for the given handle; a zero or negative width is not rejected on this
        /// side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(497)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_AnnRectWidth([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, float p1);

        /// <summary>
        /// Float by handle index, sharing DispId 498 with its setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(498)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float get_AnnRectHeight([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject);
        
        /// <summary>
        /// Writes the float for the given handle, completing the Left, Top, Width and Height set.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(498)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_AnnRectHeight([System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_HANDLE")] int hObject, float p1);
    }
}
