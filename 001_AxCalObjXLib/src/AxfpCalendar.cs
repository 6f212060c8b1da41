/*
 * Wraps a calendar ActiveX control for Windows Forms, forwarding each property to the control's
 * _DfpCalendar interface. AttachInterfaces stores that interface in ocx, and every property and
 * both Names indexers reach it only through Ocx, which throws while ocx is unset. CreateSink
 * connects an event sink object to the control's _DfpCalendarEvents interface through a
 * connection-point cookie, and DetachSink disconnects it. Internal RaiseOn methods pass each event
 * to the handlers attached to it. The month and day names are indexed values, so they are exposed
 * through two Names objects that call back into this owner.
 */
using System.ComponentModel;
using System.Drawing;
using AxHost = ActiveX.AxHost;

namespace AxCalObjXLib
{
    /// <summary>
    /// One delegate for each control event; each passes the sender and one argument object of the
    /// matching event class.
    /// </summary>
    public delegate void _DfpCalendarEvents_ChangeEventHandler(object sender, _DfpCalendarEvents_ChangeEvent e);
    public delegate void _DfpCalendarEvents_DblClickEventHandler(object sender, _DfpCalendarEvents_DblClickEvent e);
    public delegate void _DfpCalendarEvents_ZoomEventHandler(object sender, _DfpCalendarEvents_ZoomEvent e);
    public delegate void _DfpCalendarEvents_ViewChangeEventHandler(object sender, _DfpCalendarEvents_ViewChangeEvent e);
    public delegate void _DfpCalendarEvents_KeyDownEventHandler(object sender, _DfpCalendarEvents_KeyDownEvent e);
    public delegate void _DfpCalendarEvents_KeyPressEventHandler(object sender, _DfpCalendarEvents_KeyPressEvent e);
    public delegate void _DfpCalendarEvents_KeyUpEventHandler(object sender, _DfpCalendarEvents_KeyUpEvent e);

    /// <summary>
    /// Hosts the fpCalendar control on a form and exposes its properties and events. Every property
    /// throws InvalidActiveXStateException until the control is created (at EndInit or when the
    /// handle is made).
    /// </summary>
    [AxHost.Clsid("{6F1B8C2E-5D4A-4E39-9A57-3C0D2B1E4F61}")]
    [DefaultEvent("Change")]
    public class AxfpCalendar : AxHost
    {
        /// <summary>
        /// Null until AttachInterfaces sets it, and Ocx checks it before every use.
        /// </summary>
        private CalObjXLib._DfpCalendar ocx;
        /// <summary>
        /// The sink object given to the cookie, created in CreateSink with this control as its
        /// owner.
        /// </summary>
        private AxfpCalendarEventMulticaster eventMulticaster;
        /// <summary>
        /// Kept so DetachSink can disconnect the sink; it is null when nothing is connected.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The base receives the same GUID as the Clsid attribute, without the braces.
        /// </summary>
        public AxfpCalendar() : base("6F1B8C2E-5D4A-4E39-9A57-3C0D2B1E4F61")
        {
            // A Names object holds only this owner and a flag, so it can be built here before the
            // control exists; the control is first touched when a name is indexed.
            LongMonthName = new Names(this, true);
            LongDayName = new Names(this, false);
        }

        public event _DfpCalendarEvents_ChangeEventHandler Change;
        public event _DfpCalendarEvents_DblClickEventHandler DblClick;
        public event _DfpCalendarEvents_ZoomEventHandler Zoom;
        public event _DfpCalendarEvents_ViewChangeEventHandler ViewChange;
        /// <summary>
        /// The Event suffix keeps these apart from Control's own KeyDown, KeyPress and KeyUp
        /// events.
        /// </summary>
        public event _DfpCalendarEvents_KeyDownEventHandler KeyDownEvent;
        public event _DfpCalendarEvents_KeyPressEventHandler KeyPressEvent;
        public event _DfpCalendarEvents_KeyUpEventHandler KeyUpEvent;

        /// <summary>
        /// The name and kind go into the exception, so a failure reports which property was used
        /// and whether it was a get or a set.
        /// </summary>
        private CalObjXLib._DfpCalendar Ocx(string name, AxHost.ActiveXInvokeKind kind)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException(name, kind);
            return ocx;
        }

        /// <summary>
        /// Hidden serialization, here and on the properties below, keeps the designer from writing
        /// these values into generated code, so they must be set in code after the control is
        /// created; Browsable(false) also hides CurrentDate from the property grid.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string CurrentDate
        {
            // Dates pass through as text; the example uses yyyyMMdd strings for this property and
            // for DateMin and DateMax.
            get { return Ocx("CurrentDate", AxHost.ActiveXInvokeKind.PropertyGet).CurrentDate; }
            set { Ocx("CurrentDate", AxHost.ActiveXInvokeKind.PropertySet).CurrentDate = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DateMin
        {
            get { return Ocx("DateMin", AxHost.ActiveXInvokeKind.PropertyGet).DateMin; }
            set { Ocx("DateMin", AxHost.ActiveXInvokeKind.PropertySet).DateMin = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DateMax
        {
            get { return Ocx("DateMax", AxHost.ActiveXInvokeKind.PropertyGet).DateMax; }
            set { Ocx("DateMax", AxHost.ActiveXInvokeKind.PropertySet).DateMax = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CalObjXLib.FormatConstants DisplayFormat
        {
            get { return Ocx("DisplayFormat", AxHost.ActiveXInvokeKind.PropertyGet).DisplayFormat; }
            set { Ocx("DisplayFormat", AxHost.ActiveXInvokeKind.PropertySet).DisplayFormat = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CalObjXLib.ElementConstants Element
        {
            get { return Ocx("Element", AxHost.ActiveXInvokeKind.PropertyGet).Element; }
            set { Ocx("Element", AxHost.ActiveXInvokeKind.PropertySet).Element = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public short ElementIndex
        {
            get { return Ocx("ElementIndex", AxHost.ActiveXInvokeKind.PropertyGet).ElementIndex; }
            set { Ocx("ElementIndex", AxHost.ActiveXInvokeKind.PropertySet).ElementIndex = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string ElementText
        {
            get { return Ocx("ElementText", AxHost.ActiveXInvokeKind.PropertyGet).ElementText; }
            set { Ocx("ElementText", AxHost.ActiveXInvokeKind.PropertySet).ElementText = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CalObjXLib.ElementTextStyleConstants ElementTextStyle
        {
            get { return Ocx("ElementTextStyle", AxHost.ActiveXInvokeKind.PropertyGet).ElementTextStyle; }
            set { Ocx("ElementTextStyle", AxHost.ActiveXInvokeKind.PropertySet).ElementTextStyle = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool ElementTextWrap
        {
            get { return Ocx("ElementTextWrap", AxHost.ActiveXInvokeKind.PropertyGet).ElementTextWrap; }
            set { Ocx("ElementTextWrap", AxHost.ActiveXInvokeKind.PropertySet).ElementTextWrap = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Color ElementBackColor
        {
            // The control holds an OLE colour, so the base class helpers convert it in both
            // directions.
            get { return GetColorFromOleColor(Ocx("ElementBackColor", AxHost.ActiveXInvokeKind.PropertyGet).ElementBackColor); }
            set { Ocx("ElementBackColor", AxHost.ActiveXInvokeKind.PropertySet).ElementBackColor = GetOleColorFromColor(value); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Color ElementForeColor
        {
            get { return GetColorFromOleColor(Ocx("ElementForeColor", AxHost.ActiveXInvokeKind.PropertyGet).ElementForeColor); }
            set { Ocx("ElementForeColor", AxHost.ActiveXInvokeKind.PropertySet).ElementForeColor = GetOleColorFromColor(value); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CalObjXLib.FirstDayOfWeekConstants FirstDayOfWeek
        {
            get { return Ocx("FirstDayOfWeek", AxHost.ActiveXInvokeKind.PropertyGet).FirstDayOfWeek; }
            set { Ocx("FirstDayOfWeek", AxHost.ActiveXInvokeKind.PropertySet).FirstDayOfWeek = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CalObjXLib.WeekDayHdrConstants WeekDayHeader
        {
            get { return Ocx("WeekDayHeader", AxHost.ActiveXInvokeKind.PropertyGet).WeekDayHeader; }
            set { Ocx("WeekDayHeader", AxHost.ActiveXInvokeKind.PropertySet).WeekDayHeader = value; }
        }

        /// <summary>The names of the months, LongMonthName(1) to (12), which Visual Basic sets by index.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Names LongMonthName { get; private set; }

        /// <summary>The names of the days, LongDayName(1) (Sunday) to (7).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Names LongDayName { get; private set; }

        /// <summary>
        /// Gives LongMonthName[i] and LongDayName[i] indexer syntax over the control's get_ and
        /// set_ accessor methods; the months flag picks which pair is called.
        /// </summary>
        public class Names
        {
            private readonly AxfpCalendar owner;
            private readonly bool months;
            internal Names(AxfpCalendar owner, bool months) { this.owner = owner; this.months = months; }

            /// <summary>
            /// The index is passed to the control as given, with no range check here.
            /// </summary>
            public string this[short index]
            {
                get
                {
                    // The same flag chooses both the name reported in the exception and the
                    // accessor that is called.
                    CalObjXLib._DfpCalendar c = owner.Ocx(months ? "LongMonthName" : "LongDayName", AxHost.ActiveXInvokeKind.PropertyGet);
                    return months ? c.get_LongMonthName(index) : c.get_LongDayName(index);
                }
                set
                {
                    CalObjXLib._DfpCalendar c = owner.Ocx(months ? "LongMonthName" : "LongDayName", AxHost.ActiveXInvokeKind.PropertySet);
                    if (months) c.set_LongMonthName(index, value); else c.set_LongDayName(index, value);
                }
            }
        }

        protected override void CreateSink()
        {
            eventMulticaster = new AxfpCalendarEventMulticaster(this);
            // The cookie is built on ocx, so AttachInterfaces must have set it first; the sink is
            // tied to the _DfpCalendarEvents interface.
            cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(CalObjXLib._DfpCalendarEvents));
        }

        protected override void DetachSink()
        {
            // The null check lets this run when no sink was created, and clearing cookie makes a
            // second call do nothing.
            if (cookie != null) cookie.Disconnect();
            cookie = null;
        }

        protected override void AttachInterfaces()
        {
            // The object from GetOcx is cast to the interface that all property calls use.
            ocx = (CalObjXLib._DfpCalendar)GetOcx();
        }

        /// <summary>
        /// Each RaiseOn method calls its event's handlers only when at least one is attached, so an
        /// event nobody subscribed to is dropped; they are internal, so only code in this assembly
        /// can call them.
        /// </summary>
        internal void RaiseOnChange(object sender, _DfpCalendarEvents_ChangeEvent e) { if (Change != null) Change(sender, e); }
        internal void RaiseOnDblClick(object sender, _DfpCalendarEvents_DblClickEvent e) { if (DblClick != null) DblClick(sender, e); }
        internal void RaiseOnZoom(object sender, _DfpCalendarEvents_ZoomEvent e) { if (Zoom != null) Zoom(sender, e); }
        internal void RaiseOnViewChange(object sender, _DfpCalendarEvents_ViewChangeEvent e) { if (ViewChange != null) ViewChange(sender, e); }
        internal void RaiseOnKeyDownEvent(object sender, _DfpCalendarEvents_KeyDownEvent e) { if (KeyDownEvent != null) KeyDownEvent(sender, e); }
        internal void RaiseOnKeyPressEvent(object sender, _DfpCalendarEvents_KeyPressEvent e) { if (KeyPressEvent != null) KeyPressEvent(sender, e); }
        internal void RaiseOnKeyUpEvent(object sender, _DfpCalendarEvents_KeyUpEvent e) { if (KeyUpEvent != null) KeyUpEvent(sender, e); }
    }
}
