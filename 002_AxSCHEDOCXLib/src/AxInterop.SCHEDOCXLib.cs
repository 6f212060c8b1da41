/*
 * Exposes a group of the scheduling control's settings as .NET properties on AxSchedOCX, each a
 * thin pass-through to the interface held in the ocx field. Every getter and setter first checks
 * that ocx is non-null. If it is null, the accessor throws InvalidActiveXStateException carrying
 * the property name and whether a get or a set was attempted. Otherwise it reads or writes the
 * same-named member of ocx without caching, so the control stays the only holder of each value.
 * Color properties convert between System.Drawing.Color and the control's uint color on every
 * access, while short, bool, string and BevelConstants values pass through unchanged; all are
 * hidden from designer serialization and work only once ocx is non-null.
 */
namespace AxSCHEDOCXLib {
    using System;
    using System.Runtime.InteropServices;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using AxHost = ActiveX.AxHost;
    
    
    public partial class AxSchedOCX : AxHost {
        
        /// <summary>
        /// DesignerSerializationVisibility.Hidden stops a designer's code serializer from writing
        /// this property into generated initialization code, so values must be assigned at run time
        /// after the control exists. DispIdAttribute tags it with dispatch id 30. The property is a
        /// short, so a caller holding an int needs an explicit cast: unchecked, (short)40000 wraps
        /// to -25536 before the control ever sees it.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(30)]
        public virtual short ScrollBarWidth {
            get {
                // The null test comes before any use of ocx, so a read made too early fails with a
                // descriptive InvalidActiveXStateException rather than a NullReferenceException.
                if ((this.ocx == null)) {
                    // PropertyGet marks the failed access as a read; the setter passes PropertySet
                    // so the exception distinguishes the two directions.
                    throw new AxHost.InvalidActiveXStateException("ScrollBarWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Nothing is cached in the wrapper: each read calls into the control and returns
                // what it reports at that moment, so two reads can differ if the control changed
                // the value in between.
                return this.ocx.ScrollBarWidth;
            }
            set {
                // The setter repeats the check on its own because a set can happen without any
                // earlier get having validated ocx.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ScrollBarWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value is handed over as is; no range check is made here, so any limits are
                // left to the control.
                this.ocx.ScrollBarWidth = value;
            }
        }
        
        /// <summary>
        /// A string passed through in both directions; the wrapper neither trims it nor tests it
        /// for null or empty, so the control receives exactly the reference the caller assigned.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(31)]
        public virtual string PropertyLoad {
            get {
                if ((this.ocx == null)) {
                    // The string literal is kept in step with the property name by hand; renaming
                    // the property without updating it would make the exception report the old
                    // name.
                    throw new AxHost.InvalidActiveXStateException("PropertyLoad", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PropertyLoad;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PropertyLoad", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PropertyLoad = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 32. Like PropertyLoad, a read returns the control's current string and a
        /// write forwards the caller's string untouched.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(32)]
        public virtual string PropertySave {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PropertySave", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PropertySave;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PropertySave", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PropertySave = value;
            }
        }
        
        /// <summary>
        /// ComAliasNameAttribute records that the underlying COM type is UInt32 although the
        /// property is surfaced as Color, which is why both accessors convert on every access
        /// instead of storing a Color.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(33)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color CurrentTimeColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CurrentTimeColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // GetColorFromOleColor turns the uint the control reports into a Color, producing
                // a new value on each read from the control's current setting.
                return AxHost.GetColorFromOleColor(this.ocx.CurrentTimeColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CurrentTimeColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // GetOleColorFromColor converts the other way; the explicit (uint) cast makes its
                // result fit the uint type of the control's property.
                this.ocx.CurrentTimeColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// A bool forwarded with no conversion. Reading right after a set returns what the control
        /// reports, and the wrapper does nothing to force it to equal the value written.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(34)]
        public virtual bool CurrentTimeLine {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CurrentTimeLine", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CurrentTimeLine;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CurrentTimeLine", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CurrentTimeLine = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 35, a short pass-through. Negative numbers are valid for the type and are
        /// not rejected here.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(35)]
        public virtual short BarsMax {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BarsMax", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Because the property is virtual, a subclass override that does not call this
                // base accessor also skips the null check above.
                return this.ocx.BarsMax;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BarsMax", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BarsMax = value;
            }
        }
        
        /// <summary>
        /// A short forwarded unchanged under dispatch id 36; as with the other short properties,
        /// values outside -32768 to 32767 cannot be expressed and must be cast by the caller.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(36)]
        public virtual short ResHdrHeight {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrHeight = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 37, converted through the same Color to uint path as CurrentTimeColor on
        /// both get and set.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(37)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color ResHdrBackColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.ResHdrBackColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrBackColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// BevelConstants comes from the SCHEDOCXLib interop namespace. A C# enum variable can hold
        /// any value of its underlying type, and no Enum.IsDefined check is made here, so even an
        /// undefined value cast to BevelConstants reaches the control.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(38)]
        public virtual SCHEDOCXLib.BevelConstants ResHdrBevel {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrBevel", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrBevel;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrBevel", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrBevel = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 39, a Color mapped to and from the control's uint, rebuilt from the
        /// control's value on every read.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(39)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color ResHdrFontColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.ResHdrFontColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrFontColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// Typed short in both accessors, matching ocx.ResHdrFontName; the number is forwarded with
        /// no conversion.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(40)]
        public virtual short ResHdrFontName {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontName", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrFontName;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontName", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrFontName = value;
            }
        }
        
        /// <summary>
        /// A short pass-through under dispatch id 41; the wrapper applies no minimum or maximum, so
        /// zero or negative values reach the control as given.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(41)]
        public virtual short ResHdrFontSizePercent {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontSizePercent", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrFontSizePercent;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontSizePercent", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrFontSizePercent = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 42, a bool written and read directly against the control.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(42)]
        public virtual bool ResHdrFontBold {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontBold", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrFontBold;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontBold", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrFontBold = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 43, a bool with the same direct pass-through as ResHdrFontBold; the two are
        /// independent properties and setting one does not touch the other here.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(43)]
        public virtual bool ResHdrFontItalic {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontItalic", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrFontItalic;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrFontItalic", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrFontItalic = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 44; the setter's (uint) cast and the getter's conversion follow the same
        /// pattern as the other ComAliasName UInt32 color properties.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(44)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color ResHdrGridColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrGridColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.ResHdrGridColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrGridColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrGridColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// A short under dispatch id 45, forwarded without validation, so zero or negative values
        /// reach the control as given.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(45)]
        public virtual short ResHdrGridThickness {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrGridThickness", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrGridThickness;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrGridThickness", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrGridThickness = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 46, a bool sent straight to the control with no side effects in the wrapper.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(46)]
        public virtual bool ResHdrResize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrResize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResHdrResize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResHdrResize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResHdrResize = value;
            }
        }
        
        /// <summary>
        /// A short forwarded under dispatch id 47. Any relation between this value and others, such
        /// as ResMax, is not enforced in the wrapper.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(47)]
        public virtual short ResColMax {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResColMax", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResColMax;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResColMax", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResColMax = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 48, a short pass-through; the wrapper keeps no copy, so after a set the
        /// getter reports whatever the control holds.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(48)]
        public virtual short ResMax {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResMax", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResMax;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResMax", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResMax = value;
            }
        }
        
        /// <summary>
        /// A short forwarded under dispatch id 49 with no conversion or bounds check.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(49)]
        public virtual short ResView {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResView", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResView;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResView", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResView = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 50, a short read from and written to the control directly.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(50)]
        public virtual short ResWidth {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResWidth = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 51, a Color that crosses to the control as a uint via GetOleColorFromColor
        /// and back via GetColorFromOleColor.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(51)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color ResUnusedBackColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResUnusedBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.ResUnusedBackColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResUnusedBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResUnusedBackColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// Dispatch id 52; like ResHdrBevel, any BevelConstants value, defined or not, is forwarded
        /// unchecked.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(52)]
        public virtual SCHEDOCXLib.BevelConstants ResBevel {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResBevel", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResBevel;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResBevel", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResBevel = value;
            }
        }
        
        /// <summary>
        /// A Color under dispatch id 53, converted in both directions on every access with nothing
        /// stored in the wrapper.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(53)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color ResGridColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResGridColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.ResGridColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResGridColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResGridColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// Dispatch id 54, a short pass-through to the control.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(54)]
        public virtual short ResGridThickness {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResGridThickness", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResGridThickness;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResGridThickness", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResGridThickness = value;
            }
        }
        
        /// <summary>
        /// A bool under dispatch id 55, forwarded as is.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(55)]
        public virtual bool ResWidthResize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResWidthResize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResWidthResize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResWidthResize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResWidthResize = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 56, a bool forwarded in both directions without conversion.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(56)]
        public virtual bool ResLineResize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResLineResize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResLineResize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResLineResize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResLineResize = value;
            }
        }
        
        /// <summary>
        /// A short under dispatch id 57. Each read queries the control afresh, so the value
        /// reflects the control's state at the time of the call.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(57)]
        public virtual short ResCurrentCol {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResCurrentCol", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResCurrentCol;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResCurrentCol", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResCurrentCol = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 58, a short read and written against the control with the same fresh-read
        /// behaviour as ResCurrentCol.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(58)]
        public virtual short ResCurrentRow {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResCurrentRow", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResCurrentRow;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResCurrentRow", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResCurrentRow = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 60, a short exposed with both a getter and a setter, each forwarding
        /// directly to ocx.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(60)]
        public virtual short ResNextEmpty {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResNextEmpty", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResNextEmpty;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResNextEmpty", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResNextEmpty = value;
            }
        }
        
        /// <summary>
        /// A short under dispatch id 61, passed through unchanged.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(61)]
        public virtual short ResSort {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResSort", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResSort;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResSort", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResSort = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 62, a string forwarded in both directions with no null or empty check in the
        /// wrapper.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(62)]
        public virtual string ResLoad {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResLoad", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResLoad;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResLoad", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResLoad = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 63. A read returns the control's current string, and a write forwards the
        /// caller's string unchanged.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(63)]
        public virtual string ResSave {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResSave", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResSave;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResSave", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResSave = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 64, a Color converted to the control's uint on set and back to Color on get.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(64)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color TBHdrBackColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.TBHdrBackColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBHdrBackColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// A BevelConstants value under dispatch id 65, forwarded without Enum.IsDefined
        /// validation.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(65)]
        public virtual SCHEDOCXLib.BevelConstants TBHdrBevel {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrBevel", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBHdrBevel;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrBevel", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBHdrBevel = value;
            }
        }
        
        /// <summary>
        /// Dispatch id 66, the same Color and uint conversion pair as the other color properties.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(66)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color TBHdrGridColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrGridColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.TBHdrGridColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrGridColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBHdrGridColor = ((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }
        
        /// <summary>
        /// A short under dispatch id 67, passed to and from the control unchanged; the (short) cast
        /// rules described for ScrollBarWidth apply to callers here too.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(67)]
        public virtual short TBHdrHeight {
            get {
                // This check guards the read just as in every other accessor in this class;
                // removing it would turn an early access into a NullReferenceException with no
                // property name attached.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TBHdrHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TBHdrHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TBHdrHeight = value;
            }
        }
    }
}
