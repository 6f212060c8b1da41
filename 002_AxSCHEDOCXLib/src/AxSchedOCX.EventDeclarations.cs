/*
 * Exposes part of a hosted scheduling ActiveX control as a Windows Forms style component. Each
 * property here forwards its get and set to the wrapped ocx object, and the events below give .NET
 * code a place to subscribe to the control's notifications. The forwarding properties only work
 * once ocx has been attached: any access before that throws InvalidActiveXStateException, naming
 * the property and whether it was a get or a set. BackColor differs, because it falls back on the
 * base class value, so it stays readable and settable before the control exists.
 */
namespace AxSCHEDOCXLib
{
    using System;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using AxHost = ActiveX.AxHost;
    using System.ComponentModel;
    using System.Drawing;
    
    
    public partial class AxSchedOCX : AxHost
    {
        
        /// <summary>
        /// Hidden serialization keeps the designer from writing this value into generated form
        /// code, so it is only read from and written to the live control. The same holds for the
        /// other forwarded properties. Nothing here checks the range of the short, so any checking
        /// is up to the control.
        /// </summary>
        [DispId(230)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short WeekBeginning
        {
            get
            {
                // This check runs on every get and set. Without it, a missing control would
                // surface as a NullReferenceException instead of an exception naming the property
                // and access kind, for example WeekBeginning with PropertyGet.
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("WeekBeginning", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.WeekBeginning;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("WeekBeginning", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.WeekBeginning = value;
            }
        }
        
        /// <summary>
        /// The window handle is typed as a short on this wrapper and is writable like the others.
        /// The value passes to and from ocx unchanged, with no conversion.
        /// </summary>
        [DispId(-515)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short hWnd
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.hWnd;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.hWnd = value;
            }
        }
        
        /// <summary>
        /// The caption passes through unchanged, and a null string goes to the control as is.
        /// </summary>
        [DispId(-518)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string Caption
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Caption;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Caption = value;
            }
        }
        
        /// <summary>
        /// The short passes straight through, so the meaning of each value is set by the control,
        /// not this wrapper.
        /// </summary>
        [DispId(-504)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short BorderStyle
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Unlike the other properties, BackColor never throws when ocx is null. ComAliasName
        /// records that the control's side of the value is a 32-bit unsigned OLE color, which the
        /// accessors convert to and from a Drawing Color.
        /// </summary>
        [DispId(-501)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public override System.Drawing.Color BackColor
        {
            get
            {
                // The control's color is used only when ocx exists and PropsValid returns true.
                // For example, with ocx attached but PropsValid false, the getter returns
                // base.BackColor and does not read the control.
                if (((this.ocx != null) 
                            && this.PropsValid()))
                {
                    return GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set
            {
                // The base value is set first and unconditionally, so a color assigned before the
                // control exists still reaches the base property the getter falls back on. If this
                // line moved inside the null check, such an early assignment would be dropped.
                base.BackColor = value;
                // With no control, the setter skips forwarding instead of throwing.
                if ((this.ocx != null))
                {
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        /// <summary>
        /// Each event uses its own _DSchedOCXEvents handler type. Each event's delegate is null
        /// until a handler is attached, so whatever raises these events has to check for null
        /// first.
        /// </summary>
        public event _DSchedOCXEvents_TS1MajorRightDoubleClickEventHandler TS1MajorRightDoubleClick;
        
        public event _DSchedOCXEvents_TS1MajorRightSingleClickEventHandler TS1MajorRightSingleClick;
        
        public event _DSchedOCXEvents_TS1MajorSingleClickEventHandler TS1MajorSingleClick;
        
        public event _DSchedOCXEvents_TS1MinorDoubleClickEventHandler TS1MinorDoubleClick;
        
        public event _DSchedOCXEvents_TS1MinorRightDoubleClickEventHandler TS1MinorRightDoubleClick;
        
        public event _DSchedOCXEvents_TS1MinorRightSingleClickEventHandler TS1MinorRightSingleClick;
        
        public event _DSchedOCXEvents_TS1MinorSingleClickEventHandler TS1MinorSingleClick;
        
        public event _DSchedOCXEvents_TS1ScrollPastBegEventHandler TS1ScrollPastBeg;
        
        public event _DSchedOCXEvents_TS1ScrollPastEndEventHandler TS1ScrollPastEnd;
        
        public event _DSchedOCXEvents_TS1DateTimeViewChangedEventHandler TS1DateTimeViewChanged;
        
        public event _DSchedOCXEvents_TS1SizeChangedEventHandler TS1SizeChanged;
        
        /// <summary>
        /// The mouse and keyboard events carry an Event suffix, unlike the rest, so they are
        /// distinct members. Subscribing to a base class mouse or key event of the shorter name
        /// does not subscribe to these.
        /// </summary>
        public event _DSchedOCXEvents_MouseDownEventHandler MouseDownEvent;
        
        public event _DSchedOCXEvents_MouseMoveEventHandler MouseMoveEvent;
        
        public event _DSchedOCXEvents_MouseUpEventHandler MouseUpEvent;
        
        public event _DSchedOCXEvents_KeyDownEventHandler KeyDownEvent;
        
        public event _DSchedOCXEvents_KeyPressEventHandler KeyPressEvent;
        
        public event _DSchedOCXEvents_KeyUpEventHandler KeyUpEvent;
        
        /// <summary>
        /// Bar clicks come in Beg, End, Mid and plain forms, each with single, double, right single
        /// and right double variants. A subscriber wanting every bar click has to attach to all
        /// sixteen.
        /// </summary>
        public event _DSchedOCXEvents_BarBegDoubleClickEventHandler BarBegDoubleClick;
        
        public event _DSchedOCXEvents_BarBegRightDoubleClickEventHandler BarBegRightDoubleClick;
        
        public event _DSchedOCXEvents_BarBegRightSingleClickEventHandler BarBegRightSingleClick;
        
        public event _DSchedOCXEvents_BarBegSingleClickEventHandler BarBegSingleClick;
        
        public event _DSchedOCXEvents_BarDoubleClickEventHandler BarDoubleClick;
        
        public event _DSchedOCXEvents_BarEndDoubleClickEventHandler BarEndDoubleClick;
        
        public event _DSchedOCXEvents_BarEndRightDoubleClickEventHandler BarEndRightDoubleClick;
        
        public event _DSchedOCXEvents_BarEndRightSingleClickEventHandler BarEndRightSingleClick;
        
        public event _DSchedOCXEvents_BarEndSingleClickEventHandler BarEndSingleClick;
        
        public event _DSchedOCXEvents_BarMidDoubleClickEventHandler BarMidDoubleClick;
        
        public event _DSchedOCXEvents_BarMidRightDoubleClickEventHandler BarMidRightDoubleClick;
        
        public event _DSchedOCXEvents_BarMidRightSingleClickEventHandler BarMidRightSingleClick;
        
        public event _DSchedOCXEvents_BarMidSingleClickEventHandler BarMidSingleClick;
        
        public event _DSchedOCXEvents_BarRightDoubleClickEventHandler BarRightDoubleClick;
        
        public event _DSchedOCXEvents_BarRightSingleClickEventHandler BarRightSingleClick;
        
        public event _DSchedOCXEvents_BarSingleClickEventHandler BarSingleClick;
        
        /// <summary>
        /// Cell events add GotFocus and LostFocus to the same four click forms.
        /// </summary>
        public event _DSchedOCXEvents_CellDoubleClickEventHandler CellDoubleClick;
        
        public event _DSchedOCXEvents_CellGotFocusEventHandler CellGotFocus;
        
        public event _DSchedOCXEvents_CellLostFocusEventHandler CellLostFocus;
        
        public event _DSchedOCXEvents_CellRightDoubleClickEventHandler CellRightDoubleClick;
        
        public event _DSchedOCXEvents_CellRightSingleClickEventHandler CellRightSingleClick;
        
        public event _DSchedOCXEvents_CellSingleClickEventHandler CellSingleClick;
        
        public event _DSchedOCXEvents_DisplayModeChangedEventHandler DisplayModeChanged;
        
        public event _DSchedOCXEvents_HeaderHeightChangedEventHandler HeaderHeightChanged;
        
        public event _DSchedOCXEvents_InsertModeChangedEventHandler InsertModeChanged;
        
        public event _DSchedOCXEvents_LegendDoubleClickEventHandler LegendDoubleClick;
        
        public event _DSchedOCXEvents_LegendSingleClickEventHandler LegendSingleClick;
        
        public event _DSchedOCXEvents_LegendSizeChangedEventHandler LegendSizeChanged;
        
        public event _DSchedOCXEvents_ResChangedEventHandler ResChanged;
        
        public event _DSchedOCXEvents_ResColResizedEventHandler ResColResized;
        
        public event _DSchedOCXEvents_ResHdrDoubleClickEventHandler ResHdrDoubleClick;
        
        public event _DSchedOCXEvents_ResHdrRightDoubleClickEventHandler ResHdrRightDoubleClick;
        
        public event _DSchedOCXEvents_ResHdrRightSingleClickEventHandler ResHdrRightSingleClick;
        
        public event _DSchedOCXEvents_ResHdrSingleClickEventHandler ResHdrSingleClick;
        
        public event _DSchedOCXEvents_ResHeightChangedEventHandler ResHeightChanged;
        
        /// <summary>
        /// These pair with TS1ScrollPastBeg and TS1ScrollPastEnd above. Each direction is a
        /// separate event.
        /// </summary>
        public event _DSchedOCXEvents_ResScrollPastBegEventHandler ResScrollPastBeg;
        
        public event _DSchedOCXEvents_ResScrollPastEndEventHandler ResScrollPastEnd;
        
        public event _DSchedOCXEvents_ResViewChangedEventHandler ResViewChanged;
        
        public event _DSchedOCXEvents_ResWidthChangedEventHandler ResWidthChanged;
        
        public event _DSchedOCXEvents_SchedBackDoubleClickEventHandler SchedBackDoubleClick;
        
        public event _DSchedOCXEvents_SchedBackRightDoubleClickEventHandler SchedBackRightDoubleClick;
        
        public event _DSchedOCXEvents_SchedBackRightSingleClickEventHandler SchedBackRightSingleClick;
        
        public event _DSchedOCXEvents_SchedBackSingleClickEventHandler SchedBackSingleClick;
        
        /// <summary>
        /// TBBegChanged, TBChangeBegin and TBChanged are three separate events, so a handler on one
        /// receives none of the others.
        /// </summary>
        public event _DSchedOCXEvents_TBBegChangedEventHandler TBBegChanged;
        
        public event _DSchedOCXEvents_TBChangeBeginEventHandler TBChangeBegin;
        
        public event _DSchedOCXEvents_TBChangedEventHandler TBChanged;
    }
}
