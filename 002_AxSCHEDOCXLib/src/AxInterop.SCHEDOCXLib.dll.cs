/*
 * Exposes a block of settings of a hosted COM control as typed .NET properties on the partial
 * AxSchedOCX wrapper, whose base is the AxHost type aliased from ActiveX.AxHost. Every property
 * follows one pattern. Each accessor checks the ocx reference and throws
 * InvalidActiveXStateException, naming the property and the access kind, when it is null.
 * Otherwise it reads or writes the member of ocx with the same name. Color properties convert
 * through AxHost's static color helpers in both directions, and all other types pass through
 * unchanged. The wrapper keeps no state of its own, so the only order needed is that ocx is
 * assigned before any property is touched.
 */
namespace AxSCHEDOCXLib
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;
    using AxHost = ActiveX.AxHost;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using SCHEDOCXLib;

    public partial class AxSchedOCX : AxHost
    {
        /// <summary>
        /// TBColMax shows the pattern that every later property repeats. DispId 0x44 (68) is the
        /// dispatch id tied to this member. Hidden designer visibility tells the Windows Forms
        /// designer to write no assignment for it into generated code. Virtual lets a derived
        /// wrapper intercept the forwarding.
        /// </summary>
        [DispId(0x44), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBColMax
        {
            // The getter reads the live value from ocx on every call. Nothing is cached in the
            // wrapper, so two reads return whatever ocx holds at each moment.
            get
            {
                // A null ocx means there is no control interface to forward to. The check runs
                // first so the call fails with a named AxHost exception instead of a
                // NullReferenceException from the dereference below.
                if (this.ocx == null)
                {
                    // The exception carries the property name and PropertyGet, so a caller can
                    // tell which property failed and in which direction. The matching setter
                    // passes PropertySet instead.
                    throw new AxHost.InvalidActiveXStateException("TBColMax", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBColMax;
            }
            set
            {
                // The setter repeats the null check on its own, so neither accessor depends on the
                // other having run first.
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBColMax", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The short goes through with no range check in this wrapper. Any value from
                // -32768 to 32767, including zero and negatives, reaches the control as given.
                this.ocx.TBColMax = value;
            }
        }

        /// <summary>
        /// DispId 0x45 is 69, one above TBColMax. The ids in this file rise in property order,
        /// written sometimes in hex and sometimes in decimal.
        /// </summary>
        [DispId(0x45), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBMax
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBMax", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBMax;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBMax", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Because the type is short, a caller holding an int must cast it. For example,
                // (short)40000 wraps to -25536 in an unchecked context, and that wrapped number is
                // what ocx receives.
                this.ocx.TBMax = value;
            }
        }

        /// <summary>
        /// DispId is written in decimal here, and 70 equals 0x46, so it falls between TBMax (0x45)
        /// and TBLineHeight (0x47). Mixing bases does not change the ids.
        /// </summary>
        [DispId(70), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // No conversion is needed on return because the wrapper property and the ocx
                // member share the short type.
                return this.ocx.TBHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBHeight = value;
            }
        }

        /// <summary>
        /// Same short pass-through as TBHeight, at DispId 0x47 (71). The null check guards both
        /// directions separately.
        /// </summary>
        [DispId(0x47), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBLineHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBLineHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBLineHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBLineHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBLineHeight = value;
            }
        }

        /// <summary>
        /// TBView is typed short rather than as an enum, so the wrapper puts no limit on which
        /// numbers are accepted. Any short is forwarded to ocx as is.
        /// </summary>
        [DispId(0x48), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBView
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBView", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBView;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBView", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBView = value;
            }
        }

        /// <summary>
        /// DispId 0x49 (73) closes the run of plain short properties before the first color
        /// property.
        /// </summary>
        [DispId(0x49), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBWidth
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Like the other short getters, this returns the ocx value directly with no
                // adjustment.
                return this.ocx.TBWidth;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBWidth = value;
            }
        }

        /// <summary>
        /// ComAliasName("System.UInt32") records that the COM-side type is a 32-bit unsigned value,
        /// while the .NET property is a Color. Both accessors convert between the two forms on
        /// every call.
        /// </summary>
        [ComAliasName("System.UInt32"), DispId(0x4a), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color TBBackColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // GetColorFromOleColor turns the value read from ocx into a Color. The conversion
                // runs on each read, and no converted Color is stored in the wrapper.
                return AxHost.GetColorFromOleColor(this.ocx.TBBackColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The setter converts in the other direction with GetOleColorFromColor before
                // assigning. ocx takes the COM-side value, not a Color, so the conversion must
                // come first.
                this.ocx.TBBackColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// The BevelConstants value from SCHEDOCXLib is forwarded without conversion. A C# enum
        /// variable can hold any value of its underlying type, so a cast integer outside the
        /// declared members also reaches ocx unchecked here.
        /// </summary>
        [DispId(0x4b), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual BevelConstants TBBevel
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBBevel", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBBevel;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBBevel", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBBevel = value;
            }
        }

        /// <summary>
        /// Same conversion pair as TBBackColor. Here DispId is listed before ComAliasName, but the
        /// order of attributes has no effect.
        /// </summary>
        [DispId(0x4c), ComAliasName("System.UInt32"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color TBGridColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBGridColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.TBGridColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBGridColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The Color is converted to its COM-side form before the assignment, exactly as in
                // the other color setters.
                this.ocx.TBGridColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// TBFontColor uses the same Color to COM-side conversion in both accessors, at DispId 0x4d
        /// (77).
        /// </summary>
        [DispId(0x4d), ComAliasName("System.UInt32"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color TBFontColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.TBFontColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBFontColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Despite its name, TBFontName is typed short, not string, so it takes a number. The
        /// wrapper forwards that number without interpreting it.
        /// </summary>
        [DispId(0x4e), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBFontName
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontName", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBFontName;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontName", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBFontName = value;
            }
        }

        /// <summary>
        /// The short is forwarded with no scaling, so assigning 150 sends 150 to ocx, and a read
        /// returns whatever number ocx reports.
        /// </summary>
        [DispId(0x4f), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBFontSizePercent
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontSizePercent", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBFontSizePercent;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontSizePercent", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBFontSizePercent = value;
            }
        }

        /// <summary>
        /// DispId 80 in decimal equals 0x50. The bool goes both ways without conversion in this
        /// wrapper.
        /// </summary>
        [DispId(80), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool TBFontBold
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontBold", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBFontBold;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontBold", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBFontBold = value;
            }
        }

        /// <summary>
        /// Same bool pass-through as TBFontBold, at DispId 0x51 (81).
        /// </summary>
        [DispId(0x51), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool TBFontItalic
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontItalic", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBFontItalic;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBFontItalic", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBFontItalic = value;
            }
        }

        /// <summary>
        /// TBClearRes can be read and written like the others. A write does nothing in the wrapper
        /// beyond the assignment to ocx, so any effect of the write happens inside the control.
        /// </summary>
        [DispId(0x53), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBClearRes
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBClearRes", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBClearRes;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBClearRes", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBClearRes = value;
            }
        }

        /// <summary>
        /// TBNextEmpty is a readable and writable short at DispId 0x54 (84). A get simply returns
        /// ocx's current value.
        /// </summary>
        [DispId(0x54), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short TBNextEmpty
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBNextEmpty", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBNextEmpty;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBNextEmpty", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBNextEmpty = value;
            }
        }

        /// <summary>
        /// The string passes through untouched. The wrapper checks neither null nor empty input, so
        /// either goes to ocx as given, and a read returns whatever string ocx returns.
        /// </summary>
        [DispId(0x55), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string TBLoad
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBLoad", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBLoad;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBLoad", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBLoad = value;
            }
        }

        /// <summary>
        /// TBSave mirrors TBLoad: a string property with both accessors, forwarded without checks
        /// at DispId 0x56 (86).
        /// </summary>
        [DispId(0x56), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string TBSave
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBSave", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBSave;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("TBSave", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBSave = value;
            }
        }

        /// <summary>
        /// The Sched properties repeat the TB group's pattern of a back color, a bevel and a grid
        /// color. This one uses the same conversion helpers as every other color property in the
        /// file.
        /// </summary>
        [ComAliasName("System.UInt32"), DispId(0x57), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color SchedBackColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.SchedBackColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SchedBackColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// SchedBevel shares the BevelConstants type with TBBevel and LegendBevel, so a value read
        /// from one can be assigned to another without a cast.
        /// </summary>
        [DispId(0x58), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual BevelConstants SchedBevel
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedBevel", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SchedBevel;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedBevel", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SchedBevel = value;
            }
        }

        /// <summary>
        /// Grid color for the Sched group, converted on each get and set through the AxHost color
        /// helpers.
        /// </summary>
        [DispId(0x59), ComAliasName("System.UInt32"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color SchedGridColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedGridColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.SchedGridColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedGridColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SchedGridColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// DispId 90 in decimal equals 0x5a. The thickness is a short forwarded with no lower
        /// bound, so zero or a negative number reaches ocx unchanged.
        /// </summary>
        [DispId(90), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short SchedGridThickness
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedGridThickness", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SchedGridThickness;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SchedGridThickness", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SchedGridThickness = value;
            }
        }

        /// <summary>
        /// LegendTitle is a string property with no trimming or null handling here, so ocx receives
        /// the caller's reference as passed.
        /// </summary>
        [DispId(0x5b), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string LegendTitle
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendTitle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendTitle;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendTitle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendTitle = value;
            }
        }

        /// <summary>
        /// LegendPosConstants is a SCHEDOCXLib enum forwarded without conversion. The wrapper does
        /// not check whether the value is a declared member.
        /// </summary>
        [DispId(0x5c), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual LegendPosConstants LegendPosition
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendPosition", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendPosition;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendPosition", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendPosition = value;
            }
        }

        /// <summary>
        /// Same enum pass-through as LegendPosition, but with LegendTypeConstants, at DispId 0x5d
        /// (93).
        /// </summary>
        [DispId(0x5d), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual LegendTypeConstants LegendType
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendType;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendType", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendType = value;
            }
        }

        /// <summary>
        /// LegendSize is a short forwarded both ways. The wrapper keeps no ratio or link to the
        /// other Legend sizes.
        /// </summary>
        [DispId(0x5e), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short LegendSize
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendSize;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendSize = value;
            }
        }

        /// <summary>
        /// LegendLineHeight is a short pass-through at DispId 0x5f (95), with the null check on
        /// each accessor.
        /// </summary>
        [DispId(0x5f), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short LegendLineHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendLineHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendLineHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendLineHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendLineHeight = value;
            }
        }

        /// <summary>
        /// The Legend back color uses the same Color to COM-side conversion as TBBackColor and
        /// SchedBackColor. ComAliasName comes first here, which does not matter.
        /// </summary>
        [ComAliasName("System.UInt32"), DispId(0x60), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color LegendBackColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.LegendBackColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendBackColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Third property typed BevelConstants. The wrapper treats all three alike and forwards the
        /// enum value as is.
        /// </summary>
        [DispId(0x61), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual BevelConstants LegendBevel
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendBevel", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendBevel;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendBevel", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendBevel = value;
            }
        }

        /// <summary>
        /// LegendView is typed short like TBView, so the wrapper limits the accepted numbers only
        /// to the short range.
        /// </summary>
        [DispId(0x62), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short LegendView
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendView", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendView;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendView", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendView = value;
            }
        }

        /// <summary>
        /// LegendSelection is a readable and writable short. The wrapper does not track which value
        /// was last set, so a read always goes to ocx.
        /// </summary>
        [DispId(0x63), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short LegendSelection
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendSelection", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendSelection;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendSelection", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendSelection = value;
            }
        }

        /// <summary>
        /// DispId 100 in decimal equals 0x64. The bool is forwarded unchanged in both directions.
        /// </summary>
        [DispId(100), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool LegendResize
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendResize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LegendResize;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LegendResize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LegendResize = value;
            }
        }

        /// <summary>
        /// Although named like an action, PrintChart is a short property with get and set. The
        /// wrapper adds nothing beyond reading or assigning the ocx member, so any action happens
        /// inside the control.
        /// </summary>
        [DispId(0x65), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short PrintChart
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("PrintChart", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintChart;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("PrintChart", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintChart = value;
            }
        }

        /// <summary>
        /// PrintScreen matches PrintChart: a short property at DispId 0x66 (102), forwarded with
        /// only the null check in front.
        /// </summary>
        [DispId(0x66), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short PrintScreen
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("PrintScreen", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrintScreen;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("PrintScreen", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrintScreen = value;
            }
        }

        /// <summary>
        /// MonthNumColor uses the same paired conversion as every other color property, via
        /// ComAliasName UInt32 and the AxHost helpers.
        /// </summary>
        [ComAliasName("System.UInt32"), DispId(0x67), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color MonthNumColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNumColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.MonthNumColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNumColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MonthNumColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// MonthNumSize is a short pass-through at DispId 0x68 (104). Zero and negatives are not
        /// rejected here.
        /// </summary>
        [DispId(0x68), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short MonthNumSize
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNumSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MonthNumSize;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNumSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MonthNumSize = value;
            }
        }

        /// <summary>
        /// MonthNonNumColor is converted on get and set exactly like MonthNumColor, at DispId 0x69
        /// (105).
        /// </summary>
        [ComAliasName("System.UInt32"), DispId(0x69), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Color MonthNonNumColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNonNumColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.MonthNonNumColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNonNumColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MonthNonNumColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// MonthNonNumSize is a short pass-through at DispId 0x6a (106), the highest id in this
        /// file, and it keeps the same null check and forwarding.
        /// </summary>
        [DispId(0x6a), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short MonthNonNumSize
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNonNumSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MonthNonNumSize;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("MonthNonNumSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MonthNonNumSize = value;
            }
        }
    }
}
