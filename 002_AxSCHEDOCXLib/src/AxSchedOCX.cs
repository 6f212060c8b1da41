/*
 * Exposes a COM scheduling control to Windows Forms by subclassing the aliased host class and
 * forwarding each property to the _DSchedOCX interface held in the ocx field. Every accessor
 * follows the same path. It checks that ocx is set. If not, it throws InvalidActiveXStateException
 * naming the property and whether a get or a set failed. Otherwise it reads or writes the matching
 * interface member directly. Color properties pass through the base's OLE color helpers in both
 * directions, so callers work with System.Drawing.Color while the control keeps its own unsigned
 * color value. The delegate fields, the multicaster and the cookie are declared alongside the
 * properties, but none of the properties reads or writes them.
 */
namespace AxSCHEDOCXLib
{
    using SCHEDOCXLib;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using AxHost = ActiveX.AxHost;

    public partial class AxSchedOCX : AxHost
    {
        /// <summary>
        /// Typed COM interface that every property delegates to. A null value means the control is
        /// not available, and each accessor turns that into InvalidActiveXStateException rather
        /// than a NullReferenceException. Anything that clears this field therefore makes every
        /// property throw until it is set again.
        /// </summary>
        private _DSchedOCX ocx;
        /// <summary>
        /// One delegate field per control event, named after the handler type it holds: the Bar,
        /// Cell, Legend, Res, SchedBack, TB, TS0 and TS1 groups, then mouse and keyboard. Each
        /// field can hold one delegate of its exact handler type, and none of the properties here
        /// touches them.
        /// </summary>
        private _DSchedOCXEvents_BarBegDoubleClickEventHandler barBegDoubleClickHandler;
        private _DSchedOCXEvents_BarBegRightDoubleClickEventHandler barBegRightDoubleClickHandler;
        private _DSchedOCXEvents_BarBegRightSingleClickEventHandler barBegRightSingleClickHandler;
        private _DSchedOCXEvents_BarBegSingleClickEventHandler barBegSingleClickHandler;
        private _DSchedOCXEvents_BarDoubleClickEventHandler barDoubleClickHandler;
        private _DSchedOCXEvents_BarEndDoubleClickEventHandler barEndDoubleClickHandler;
        private _DSchedOCXEvents_BarEndRightDoubleClickEventHandler barEndRightDoubleClickHandler;
        private _DSchedOCXEvents_BarEndRightSingleClickEventHandler barEndRightSingleClickHandler;
        private _DSchedOCXEvents_BarEndSingleClickEventHandler barEndSingleClickHandler;
        private _DSchedOCXEvents_BarMidDoubleClickEventHandler barMidDoubleClickHandler;
        private _DSchedOCXEvents_BarMidRightDoubleClickEventHandler barMidRightDoubleClickHandler;
        private _DSchedOCXEvents_BarMidRightSingleClickEventHandler barMidRightSingleClickHandler;
        private _DSchedOCXEvents_BarMidSingleClickEventHandler barMidSingleClickHandler;
        private _DSchedOCXEvents_BarRightDoubleClickEventHandler barRightDoubleClickHandler;
        private _DSchedOCXEvents_BarRightSingleClickEventHandler barRightSingleClickHandler;
        private _DSchedOCXEvents_BarSingleClickEventHandler barSingleClickHandler;
        private _DSchedOCXEvents_CellDoubleClickEventHandler cellDoubleClickHandler;
        private _DSchedOCXEvents_CellGotFocusEventHandler cellGotFocusHandler;
        private _DSchedOCXEvents_CellLostFocusEventHandler cellLostFocusHandler;
        private _DSchedOCXEvents_CellRightDoubleClickEventHandler cellRightDoubleClickHandler;
        private _DSchedOCXEvents_CellRightSingleClickEventHandler cellRightSingleClickHandler;
        private _DSchedOCXEvents_CellSingleClickEventHandler cellSingleClickHandler;
        private _DSchedOCXEvents_DisplayModeChangedEventHandler displayModeChangedHandler;
        private _DSchedOCXEvents_HeaderHeightChangedEventHandler headerHeightChangedHandler;
        private _DSchedOCXEvents_InsertModeChangedEventHandler insertModeChangedHandler;
        private _DSchedOCXEvents_LegendDoubleClickEventHandler legendDoubleClickHandler;
        private _DSchedOCXEvents_LegendSingleClickEventHandler legendSingleClickHandler;
        private _DSchedOCXEvents_LegendSizeChangedEventHandler legendSizeChangedHandler;
        private _DSchedOCXEvents_ResChangedEventHandler resChangedHandler;
        private _DSchedOCXEvents_ResColResizedEventHandler resColResizedHandler;
        private _DSchedOCXEvents_ResHdrDoubleClickEventHandler resHdrDoubleClickHandler;
        private _DSchedOCXEvents_ResHdrRightDoubleClickEventHandler resHdrRightDoubleClickHandler;
        private _DSchedOCXEvents_ResHdrRightSingleClickEventHandler resHdrRightSingleClickHandler;
        private _DSchedOCXEvents_ResHdrSingleClickEventHandler resHdrSingleClickHandler;
        private _DSchedOCXEvents_ResHeightChangedEventHandler resHeightChangedHandler;
        private _DSchedOCXEvents_ResScrollPastBegEventHandler resScrollPastBegHandler;
        private _DSchedOCXEvents_ResScrollPastEndEventHandler resScrollPastEndHandler;
        private _DSchedOCXEvents_ResViewChangedEventHandler resViewChangedHandler;
        private _DSchedOCXEvents_ResWidthChangedEventHandler resWidthChangedHandler;
        private _DSchedOCXEvents_SchedBackDoubleClickEventHandler schedBackDoubleClickHandler;
        private _DSchedOCXEvents_SchedBackRightDoubleClickEventHandler schedBackRightDoubleClickHandler;
        private _DSchedOCXEvents_SchedBackRightSingleClickEventHandler schedBackRightSingleClickHandler;
        private _DSchedOCXEvents_SchedBackSingleClickEventHandler schedBackSingleClickHandler;
        private _DSchedOCXEvents_TBBegChangedEventHandler tbBegChangedHandler;
        private _DSchedOCXEvents_TBChangeBeginEventHandler tbChangeBeginHandler;
        private _DSchedOCXEvents_TBChangedEventHandler tbChangedHandler;
        private _DSchedOCXEvents_TBDurChangedEventHandler tbDurChangedHandler;
        private _DSchedOCXEvents_TBEndChangedEventHandler tbEndChangedHandler;
        private _DSchedOCXEvents_TBPullDownEventHandler tbPullDownHandler;
        private _DSchedOCXEvents_TBPullDownEndEventHandler tbPullDownEndHandler;
        private _DSchedOCXEvents_TS0MajorDoubleClickEventHandler ts0MajorDoubleClickHandler;
        private _DSchedOCXEvents_TS0MajorRightDoubleClickEventHandler ts0MajorRightDoubleClickHandler;
        private _DSchedOCXEvents_TS0MajorRightSingleClickEventHandler ts0MajorRightSingleClickHandler;
        private _DSchedOCXEvents_TS0MajorSingleClickEventHandler ts0MajorSingleClickHandler;
        private _DSchedOCXEvents_TS0MinorDoubleClickEventHandler ts0MinorDoubleClickHandler;
        private _DSchedOCXEvents_TS0MinorRightDoubleClickEventHandler ts0MinorRightDoubleClickHandler;
        private _DSchedOCXEvents_TS0MinorRightSingleClickEventHandler ts0MinorRightSingleClickHandler;
        private _DSchedOCXEvents_TS0MinorSingleClickEventHandler ts0MinorSingleClickHandler;
        private _DSchedOCXEvents_TS0ScrollPastBegEventHandler ts0ScrollPastBegHandler;
        private _DSchedOCXEvents_TS0ScrollPastEndEventHandler ts0ScrollPastEndHandler;
        private _DSchedOCXEvents_TS0DateTimeViewChangedEventHandler ts0DateTimeViewChangedHandler;
        private _DSchedOCXEvents_TS0SizeChangedEventHandler ts0SizeChangedHandler;
        private _DSchedOCXEvents_TS1MajorDoubleClickEventHandler ts1MajorDoubleClickHandler;
        private _DSchedOCXEvents_TS1MajorRightDoubleClickEventHandler ts1MajorRightDoubleClickHandler;
        /// <summary>
        /// Declared in the middle of the TS1 handler fields rather than after them. Field order in
        /// a class has no effect on behavior here, since no field has an initializer. No property
        /// reads this multicaster.
        /// </summary>
        private AxSchedOCXEventMulticaster eventMulticaster;
        /// <summary>
        /// Cookie type nested in the aliased host class, not in System.Windows.Forms.AxHost,
        /// because the using alias rebinds the AxHost name inside this namespace block. No property
        /// reads it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        private _DSchedOCXEvents_TS1MajorRightSingleClickEventHandler ts1MajorRightSingleClickHandler;
        private _DSchedOCXEvents_TS1MajorSingleClickEventHandler ts1MajorSingleClickHandler;
        private _DSchedOCXEvents_TS1MinorDoubleClickEventHandler ts1MinorDoubleClickHandler;
        private _DSchedOCXEvents_TS1MinorRightDoubleClickEventHandler ts1MinorRightDoubleClickHandler;
        private _DSchedOCXEvents_TS1MinorRightSingleClickEventHandler ts1MinorRightSingleClickHandler;
        private _DSchedOCXEvents_TS1MinorSingleClickEventHandler ts1MinorSingleClickHandler;
        private _DSchedOCXEvents_TS1ScrollPastBegEventHandler ts1ScrollPastBegHandler;
        private _DSchedOCXEvents_TS1ScrollPastEndEventHandler ts1ScrollPastEndHandler;
        private _DSchedOCXEvents_TS1DateTimeViewChangedEventHandler ts1DateTimeViewChangedHandler;
        private _DSchedOCXEvents_TS1SizeChangedEventHandler ts1SizeChangedHandler;
        private _DSchedOCXEvents_MouseDownEventHandler mouseDownHandler;
        private _DSchedOCXEvents_MouseMoveEventHandler mouseMoveHandler;
        private _DSchedOCXEvents_MouseUpEventHandler mouseUpHandler;
        private _DSchedOCXEvents_KeyDownEventHandler keyDownHandler;
        private _DSchedOCXEvents_KeyPressEventHandler keyPressHandler;
        private _DSchedOCXEvents_KeyUpEventHandler keyUpHandler;

        /// <summary>
        /// The GUID string goes unchanged to the base constructor of ActiveX.AxHost, again through
        /// the alias. No other member of the class repeats or checks this string.
        /// </summary>
        public AxSchedOCX() : base("cd01d844-3472-11cf-99e4-00006e22dd91")
        {
            // Wraps this instance's AboutBox method in an AboutBoxDelegate and hands it to the
            // base. Whatever invokes the delegate later therefore runs AboutBox on this particular
            // object.
            this.SetAboutBoxDelegate(new AboutBoxDelegate(this.AboutBox));
        }

        /// <summary>
        /// String passed straight through under DispId 5. DesignerSerializationVisibility.Hidden
        /// keeps the Windows Forms designer from writing the property into generated initialization
        /// code. Values set here live only in the running control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5)]
        public virtual string BarMoveTextFormat
        {
            // Get and set each repeat the null check on their own, so a property is usable in
            // neither direction while ocx is null.
            get
            {
                // Checked on every access rather than once, because ocx can be null whenever the
                // wrapper object exists. The exception tells callers the control is in an unusable
                // state instead of surfacing a null dereference from the interface call.
                if (this.ocx == null)
                {
                    // The name is a literal typed by hand, so renaming the property means updating
                    // this string too. PropertyGet here and PropertySet in the setter tell the
                    // catcher which direction failed.
                    throw new InvalidActiveXStateException("BarMoveTextFormat", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BarMoveTextFormat;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("BarMoveTextFormat", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BarMoveTextFormat = value;
            }
        }

        /// <summary>
        /// Hex DispIds are ordinary integers: 0x16 is 22, placing this between DisplayMode (0x15,
        /// 21) and BevelShadowColor (0x17, 23). ComAliasName records that the COM side types the
        /// value as System.UInt32, while the .NET property is a Color.
        /// </summary>
        [DispId(0x16), ComAliasName("System.UInt32"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color BevelHighlightColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("BevelHighlightColor", ActiveXInvokeKind.PropertyGet);
                }
                // GetColorFromOleColor is inherited from the base host. It turns the control's
                // stored color value into a Color before returning, so callers never see the raw
                // integer.
                return GetColorFromOleColor(this.ocx.BevelHighlightColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("BevelHighlightColor", ActiveXInvokeKind.PropertySet);
                }
                // The reverse helper runs before assignment. The two helpers form a pair, and a
                // new color property that skips either one would hand the control or the caller a
                // value in the wrong form.
                this.ocx.BevelHighlightColor = GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Same shape as BevelHighlightColor, with DispId 0x17 (23). The attributes are listed in a
        /// different order, but attribute order in C# carries no meaning.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32"), DispId(0x17)]
        public virtual Color BevelShadowColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("BevelShadowColor", ActiveXInvokeKind.PropertyGet);
                }
                // Converted on the way out exactly as the highlight color is, so both bevel colors
                // compare consistently as Color values.
                return GetColorFromOleColor(this.ocx.BevelShadowColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("BevelShadowColor", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelShadowColor = GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// DispId 0x18 is 24. Because the property is a short, values outside -32768 to 32767
        /// cannot reach the control through it. Any narrower range check is left to the control
        /// itself.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x18)]
        public virtual short BevelWidth
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("BevelWidth", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelWidth;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("BevelWidth", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelWidth = value;
            }
        }

        /// <summary>
        /// DispId 2. The value is forwarded as is, and the wrapper applies no zero, sign or range
        /// check. Whatever the control does with 0 or a negative number is decided inside the
        /// control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(2)]
        public virtual short DoubleClickDivide
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DoubleClickDivide", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DoubleClickDivide;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DoubleClickDivide", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DoubleClickDivide = value;
            }
        }

        /// <summary>
        /// DispId 3. Format text passes through without validation or parsing; any checking happens
        /// in the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(3)]
        public virtual string DefaultDateTimeFormat
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DefaultDateTimeFormat", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DefaultDateTimeFormat;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DefaultDateTimeFormat", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DefaultDateTimeFormat = value;
            }
        }

        /// <summary>
        /// DispId 4, the duration counterpart of DefaultDateTimeFormat at DispId 3, with the same
        /// unchecked pass-through.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(4)]
        public virtual string DefaultDurationFormat
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DefaultDurationFormat", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DefaultDurationFormat;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DefaultDurationFormat", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DefaultDurationFormat = value;
            }
        }

        /// <summary>
        /// DispId 0x15 (21). The enum type comes from SCHEDOCXLib and is handed over without a
        /// check that the value is a defined member. C# enums accept any value of their underlying
        /// type, so a cast integer reaches the control unfiltered.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x15)]
        public virtual DisplayModeConstants DisplayMode
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DisplayMode", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayMode;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("DisplayMode", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayMode = value;
            }
        }

        /// <summary>
        /// DispId 0x19 (25). Uses the same conversion pair as the bevel colors: Color on the .NET
        /// side, UInt32 on the COM side.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32"), DispId(0x19)]
        public virtual Color GridMajorColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("GridMajorColor", ActiveXInvokeKind.PropertyGet);
                }
                // Read through the base helper like every other color here, so a default or unset
                // control color still comes back as a Color value.
                return GetColorFromOleColor(this.ocx.GridMajorColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("GridMajorColor", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GridMajorColor = GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// DispId 0x1a (26). A short like BevelWidth, forwarded without a range check, so thickness
        /// limits are entirely the control's.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x1a)]
        public virtual short GridMajorThickness
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("GridMajorThickness", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.GridMajorThickness;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("GridMajorThickness", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GridMajorThickness = value;
            }
        }

        /// <summary>
        /// DispId 0x1b (27). The property is a short, so it carries a 16-bit value in both
        /// directions. The wrapper neither widens nor narrows it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x1b)]
        public virtual short HInstance
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("HInstance", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HInstance;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("HInstance", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HInstance = value;
            }
        }

        /// <summary>
        /// DispId 10. The print properties span DispId 6 (PrintLeftMargin) through 0x14 (20,
        /// PrintShowDialog). They are ordered alphabetically here, not by number. Member order has
        /// no effect; only the DispId attribute ties each property to its number.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(10)]
        public virtual float PrintBottomMargin
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintBottomMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintBottomMargin;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintBottomMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintBottomMargin = value;
            }
        }

        /// <summary>
        /// DispId 0x10 (16). Footer settings occupy 0x10 to 0x13 (16 to 19), mirroring the header's
        /// 12 to 15. Type, height, text and text height therefore pair up one for one between
        /// header and footer.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x10)]
        public virtual PrintHdrFtrTypeConstants PrintFooter
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooter", ActiveXInvokeKind.PropertyGet);
                }
                // Returns the control's enum value directly with no mapping. The header and footer
                // share PrintHdrFtrTypeConstants, so the same values are valid for both.
                return this.ocx.PrintFooter;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooter", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintFooter = value;
            }
        }

        /// <summary>
        /// DispId 0x11 (17). A float forwarded unchanged; the wrapper adds no unit conversion or
        /// limit, so it reports whatever the control applies.
        /// </summary>
        [DispId(0x11), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float PrintFooterHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooterHeight", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintFooterHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooterHeight", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintFooterHeight = value;
            }
        }

        /// <summary>
        /// DispId 0x12 (18). Plain string pass-through, the footer counterpart of PrintHeaderText
        /// at 14.
        /// </summary>
        [DispId(0x12), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string PrintFooterText
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooterText", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintFooterText;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooterText", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintFooterText = value;
            }
        }

        /// <summary>
        /// DispId 0x13 (19), the last of the footer group, paired with PrintHeaderTextHeight at 15.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x13)]
        public virtual float PrintFooterTextHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooterTextHeight", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintFooterTextHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintFooterTextHeight", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintFooterTextHeight = value;
            }
        }

        /// <summary>
        /// DispId 12, the first of the header group 12 to 15. It shares PrintHdrFtrTypeConstants
        /// with PrintFooter at 0x10, which sits exactly four numbers higher, as each footer
        /// property does relative to its header partner.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(12)]
        public virtual PrintHdrFtrTypeConstants PrintHeader
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeader", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintHeader;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeader", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintHeader = value;
            }
        }

        /// <summary>
        /// DispId 13, four below PrintFooterHeight at 0x11 (17). A float pass-through with no
        /// conversion.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(13)]
        public virtual float PrintHeaderHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeaderHeight", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintHeaderHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeaderHeight", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintHeaderHeight = value;
            }
        }

        /// <summary>
        /// DispId 14; header text goes to the control as given, with no trimming or length check in
        /// the wrapper.
        /// </summary>
        [DispId(14), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string PrintHeaderText
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeaderText", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintHeaderText;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeaderText", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintHeaderText = value;
            }
        }

        /// <summary>
        /// DispId 15, closing the header group before the footer group starts at 0x10 (16).
        /// </summary>
        [DispId(15), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float PrintHeaderTextHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeaderTextHeight", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintHeaderTextHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeaderTextHeight", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintHeaderTextHeight = value;
            }
        }

        /// <summary>
        /// DispId 7, numbered between PrintLeftMargin (6) and PrintTopMargin (8) even though it
        /// appears between the header and margin properties in the listing.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(7)]
        public virtual float PrintHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeight", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintHeight", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintHeight = value;
            }
        }

        /// <summary>
        /// DispId 6, the lowest number in the print group. The margins are numbered 6 for left, 8
        /// for top, 9 for right and 10 for bottom, with PrintHeight at 7 between them.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(6)]
        public virtual float PrintLeftMargin
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintLeftMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintLeftMargin;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintLeftMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintLeftMargin = value;
            }
        }

        /// <summary>
        /// DispId 9. Like the other margins, it is a float with no check that left plus right stays
        /// below PrintWidth; any such rule belongs to the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(9)]
        public virtual float PrintRightMargin
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintRightMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintRightMargin;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintRightMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintRightMargin = value;
            }
        }

        /// <summary>
        /// DispId 0x14 (20), the highest number in the print group. It is a bool, so no conversion
        /// or range question arises.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x14)]
        public virtual bool PrintShowDialog
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintShowDialog", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintShowDialog;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintShowDialog", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintShowDialog = value;
            }
        }

        /// <summary>
        /// DispId 8. It is forwarded without any relation to PrintHeight being enforced here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(8)]
        public virtual float PrintTopMargin
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintTopMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintTopMargin;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintTopMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintTopMargin = value;
            }
        }

        /// <summary>
        /// DispId 11, placed just before the header group at 12. A float pass-through like
        /// PrintHeight at 7.
        /// </summary>
        [DispId(11), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float PrintWidth
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintWidth", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintWidth;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("PrintWidth", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintWidth = value;
            }
        }

        /// <summary>
        /// DispId 1, the lowest number declared in this class. A bool forwarded unchanged in both
        /// directions.
        /// </summary>
        [DispId(1), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ProcessTab
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("ProcessTab", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ProcessTab;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("ProcessTab", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ProcessTab = value;
            }
        }

        /// <summary>
        /// DispId 0x1c (28). Forwarded like every other bool; the wrapper itself neither defers nor
        /// repaints anything when this value changes.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x1c)]
        public virtual bool Redraw
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("Redraw", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Redraw;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("Redraw", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Redraw = value;
            }
        }

        /// <summary>
        /// DispId 0x1d (29), the highest number declared here and the fourth Color property. A new
        /// color property should copy this shape: ComAliasName on the attribute and the conversion
        /// helper on each side.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32"), DispId(0x1d)]
        public virtual Color ScrollBarColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("ScrollBarColor", ActiveXInvokeKind.PropertyGet);
                }
                // Converting on read keeps this property symmetric with the setter, so a Color
                // assigned and read back goes through both helpers.
                return GetColorFromOleColor(this.ocx.ScrollBarColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new InvalidActiveXStateException("ScrollBarColor", ActiveXInvokeKind.PropertySet);
                }
                // The setter converts before the interface call, so the control only ever receives
                // its own color representation, never a Color struct.
                this.ocx.ScrollBarColor = GetOleColorFromColor(value);
            }
        }
    }
}
