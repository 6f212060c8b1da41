// The parts of the scheduler wrapper AxSchedOCX that its other files use and don't hold: the
// handler delegates and event argument classes missing from axInterop.SCHEDOCXLib.3.cs and
// AxSchedOCX.3.cs, and the storage the events write and the RaiseOn methods read under other names.
namespace AxSCHEDOCXLib
{
    /// <summary>
    /// Declares the handler delegate types and the event argument classes for the scheduler
    /// control. It also gives the partial class AxSchedOCX the private members through which each
    /// event's handlers are found. Each argument class is a plain holder whose constructor copies
    /// its parameters into public fields of the same names. A handler therefore receives the sender
    /// and one such object. For most events, a private property ending in Event only forwards to a
    /// member named without that suffix, declared elsewhere in the class. From TBDurChangedEvent to
    /// the end, the property reads a private delegate field declared here instead. PropsValid ties
    /// property access to GetOcx returning an object.
    /// </summary>
    public delegate void _DSchedOCXEvents_BarBegDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarBegDoubleClickEvent e);
    /// <summary>
    /// Every delegate in this list has the same shape: the sender first, then an instance of the
    /// argument class whose name is the delegate's name without the trailing Handler.
    /// </summary>
    public delegate void _DSchedOCXEvents_BarBegRightDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarBegRightDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_BarBegRightSingleClickEventHandler(object sender, _DSchedOCXEvents_BarBegRightSingleClickEvent e);
    public delegate void _DSchedOCXEvents_BarBegSingleClickEventHandler(object sender, _DSchedOCXEvents_BarBegSingleClickEvent e);
    public delegate void _DSchedOCXEvents_BarDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_BarEndDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarEndDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_BarEndRightDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarEndRightDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_BarEndRightSingleClickEventHandler(object sender, _DSchedOCXEvents_BarEndRightSingleClickEvent e);
    public delegate void _DSchedOCXEvents_BarEndSingleClickEventHandler(object sender, _DSchedOCXEvents_BarEndSingleClickEvent e);
    public delegate void _DSchedOCXEvents_BarMidDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarMidDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_BarMidRightDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarMidRightDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_BarMidRightSingleClickEventHandler(object sender, _DSchedOCXEvents_BarMidRightSingleClickEvent e);
    public delegate void _DSchedOCXEvents_BarMidSingleClickEventHandler(object sender, _DSchedOCXEvents_BarMidSingleClickEvent e);
    public delegate void _DSchedOCXEvents_BarRightDoubleClickEventHandler(object sender, _DSchedOCXEvents_BarRightDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_BarRightSingleClickEventHandler(object sender, _DSchedOCXEvents_BarRightSingleClickEvent e);
    public delegate void _DSchedOCXEvents_BarSingleClickEventHandler(object sender, _DSchedOCXEvents_BarSingleClickEvent e);
    public delegate void _DSchedOCXEvents_CellDoubleClickEventHandler(object sender, _DSchedOCXEvents_CellDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_CellGotFocusEventHandler(object sender, _DSchedOCXEvents_CellGotFocusEvent e);
    public delegate void _DSchedOCXEvents_CellLostFocusEventHandler(object sender, _DSchedOCXEvents_CellLostFocusEvent e);
    public delegate void _DSchedOCXEvents_CellRightDoubleClickEventHandler(object sender, _DSchedOCXEvents_CellRightDoubleClickEvent e);
    public delegate void _DSchedOCXEvents_CellRightSingleClickEventHandler(object sender, _DSchedOCXEvents_CellRightSingleClickEvent e);
    public delegate void _DSchedOCXEvents_CellSingleClickEventHandler(object sender, _DSchedOCXEvents_CellSingleClickEvent e);
    public delegate void _DSchedOCXEvents_DisplayModeChangedEventHandler(object sender, _DSchedOCXEvents_DisplayModeChangedEvent e);
    public delegate void _DSchedOCXEvents_HeaderHeightChangedEventHandler(object sender, _DSchedOCXEvents_HeaderHeightChangedEvent e);
    public delegate void _DSchedOCXEvents_InsertModeChangedEventHandler(object sender, _DSchedOCXEvents_InsertModeChangedEvent e);

    /// <summary>
    /// Holds the arguments of the TBEndChanged event as public, writable fields. The constructor
    /// stores timeBlock and dateTime in that order and checks neither, so dateTime is whatever text
    /// the caller passed, null included.
    /// </summary>
    public class _DSchedOCXEvents_TBEndChangedEvent
    {
        /// <summary>
        /// Stored as the raw short it was given; no range check is made, so any value from -32768
        /// to 32767 reaches handlers unchanged.
        /// </summary>
        public short timeBlock;
        public string dateTime;
        public _DSchedOCXEvents_TBEndChangedEvent(short timeBlock, string dateTime) { this.timeBlock = timeBlock; this.dateTime = dateTime; }
    }

    /// <summary>
    /// Both constructor parameters are short, so their order at a call site matters. new
    /// _DSchedOCXEvents_TBPullDownEvent(3, 5) gives tBPullDown 3 and resource 5, and a swapped call
    /// compiles and silently exchanges them.
    /// </summary>
    public class _DSchedOCXEvents_TBPullDownEvent
    {
        public short tBPullDown;
        public short resource;
        public _DSchedOCXEvents_TBPullDownEvent(short tBPullDown, short resource) { this.tBPullDown = tBPullDown; this.resource = resource; }
    }

    /// <summary>
    /// Carries a single short, tBChanged, which the constructor only assigns, so its full range
    /// passes through as is.
    /// </summary>
    public class _DSchedOCXEvents_TBPullDownEndEvent
    {
        public short tBChanged;
        public _DSchedOCXEvents_TBPullDownEndEvent(short tBChanged) { this.tBChanged = tBChanged; }
    }

    /// <summary>
    /// The TS0 major and minor click classes that follow take dateTime first and the short second,
    /// the reverse of _DSchedOCXEvents_TBEndChangedEvent. Because the types differ, a swapped call
    /// is rejected by the compiler rather than storing the values in the wrong fields.
    /// </summary>
    public class _DSchedOCXEvents_TS0MajorDoubleClickEvent
    {
        /// <summary>
        /// The date and time arrive as text, not as a parsed value; no format is checked here, so a
        /// handler that needs a date must parse it and handle failure itself.
        /// </summary>
        public string dateTime;
        public short tSMajor;
        public _DSchedOCXEvents_TS0MajorDoubleClickEvent(string dateTime, short tSMajor) { this.dateTime = dateTime; this.tSMajor = tSMajor; }
    }

    public class _DSchedOCXEvents_TS0MajorRightDoubleClickEvent
    {
        public string dateTime;
        public short tSMajor;
        public _DSchedOCXEvents_TS0MajorRightDoubleClickEvent(string dateTime, short tSMajor) { this.dateTime = dateTime; this.tSMajor = tSMajor; }
    }

    public class _DSchedOCXEvents_TS0MajorRightSingleClickEvent
    {
        public string dateTime;
        public short tSMajor;
        public _DSchedOCXEvents_TS0MajorRightSingleClickEvent(string dateTime, short tSMajor) { this.dateTime = dateTime; this.tSMajor = tSMajor; }
    }

    public class _DSchedOCXEvents_TS0MajorSingleClickEvent
    {
        public string dateTime;
        public short tSMajor;
        public _DSchedOCXEvents_TS0MajorSingleClickEvent(string dateTime, short tSMajor) { this.dateTime = dateTime; this.tSMajor = tSMajor; }
    }

    /// <summary>
    /// Minor variants name their short tSMinor instead of tSMajor. These classes declare no base
    /// class, so a handler must read the field of the exact class it receives; there is no shared
    /// member to read.
    /// </summary>
    public class _DSchedOCXEvents_TS0MinorDoubleClickEvent
    {
        public string dateTime;
        public short tSMinor;
        public _DSchedOCXEvents_TS0MinorDoubleClickEvent(string dateTime, short tSMinor) { this.dateTime = dateTime; this.tSMinor = tSMinor; }
    }

    public class _DSchedOCXEvents_TS0MinorRightDoubleClickEvent
    {
        public string dateTime;
        public short tSMinor;
        public _DSchedOCXEvents_TS0MinorRightDoubleClickEvent(string dateTime, short tSMinor) { this.dateTime = dateTime; this.tSMinor = tSMinor; }
    }

    public class _DSchedOCXEvents_TS0MinorRightSingleClickEvent
    {
        public string dateTime;
        public short tSMinor;
        public _DSchedOCXEvents_TS0MinorRightSingleClickEvent(string dateTime, short tSMinor) { this.dateTime = dateTime; this.tSMinor = tSMinor; }
    }

    public class _DSchedOCXEvents_TS0MinorSingleClickEvent
    {
        public string dateTime;
        public short tSMinor;
        public _DSchedOCXEvents_TS0MinorSingleClickEvent(string dateTime, short tSMinor) { this.dateTime = dateTime; this.tSMinor = tSMinor; }
    }

    /// <summary>
    /// The scroll-past classes pair the date text with scrollType. The values scrollType may take
    /// are not defined in this file, so it is kept as the raw short the caller gave.
    /// </summary>
    public class _DSchedOCXEvents_TS0ScrollPastBegEvent
    {
        public string dateTime;
        public short scrollType;
        public _DSchedOCXEvents_TS0ScrollPastBegEvent(string dateTime, short scrollType) { this.dateTime = dateTime; this.scrollType = scrollType; }
    }

    public class _DSchedOCXEvents_TS0ScrollPastEndEvent
    {
        public string dateTime;
        public short scrollType;
        public _DSchedOCXEvents_TS0ScrollPastEndEvent(string dateTime, short scrollType) { this.dateTime = dateTime; this.scrollType = scrollType; }
    }

    /// <summary>
    /// direction and scrollType are both short, so constructor order matters. new
    /// _DSchedOCXEvents_TS0DateTimeViewChangedEvent(s, 1, 2) sets direction to 1 and scrollType to
    /// 2, and swapping the last two arguments compiles without warning.
    /// </summary>
    public class _DSchedOCXEvents_TS0DateTimeViewChangedEvent
    {
        public string dateTime;
        public short direction;
        public short scrollType;
        public _DSchedOCXEvents_TS0DateTimeViewChangedEvent(string dateTime, short direction, short scrollType) { this.dateTime = dateTime; this.direction = direction; this.scrollType = scrollType; }
    }

    /// <summary>
    /// size is stored as given, with no sign or range check, so a negative short would reach
    /// handlers unchanged.
    /// </summary>
    public class _DSchedOCXEvents_TS0SizeChangedEvent
    {
        public short size;
        public _DSchedOCXEvents_TS0SizeChangedEvent(short size) { this.size = size; }
    }

    /// <summary>
    /// The only TS1 argument class declared here. It has the same fields as the TS0 major
    /// double-click class, dateTime then tSMajor, but it is a separate type, and an instance of one
    /// is not accepted where the other is expected.
    /// </summary>
    public class _DSchedOCXEvents_TS1MajorDoubleClickEvent
    {
        public string dateTime;
        public short tSMajor;
        public _DSchedOCXEvents_TS1MajorDoubleClickEvent(string dateTime, short tSMajor) { this.dateTime = dateTime; this.tSMajor = tSMajor; }
    }

    public partial class AxSchedOCX
    {
        /// <summary>
        /// Each private delegate field holds the handlers for one event in this part of the class.
        /// A field is null by default, and its matching property further down returns it unchanged,
        /// so a reader of that property gets null whenever no handler is stored.
        /// </summary>
        private _DSchedOCXEvents_TBDurChangedEventHandler tbDurChangedSubscribers;
        private _DSchedOCXEvents_TBEndChangedEventHandler tbEndChangedSubscribers;
        private _DSchedOCXEvents_TBPullDownEventHandler tbPullDownSubscribers;
        private _DSchedOCXEvents_TBPullDownEndEventHandler tbPullDownEndSubscribers;
        /// <summary>
        /// The TS0 fields keep the same order as the argument classes above, major before minor,
        /// and single and double click variants before scroll, view and size events.
        /// </summary>
        private _DSchedOCXEvents_TS0MajorDoubleClickEventHandler ts0MajorDoubleClickSubscribers;
        private _DSchedOCXEvents_TS0MajorRightDoubleClickEventHandler ts0MajorRightDoubleClickSubscribers;
        private _DSchedOCXEvents_TS0MajorRightSingleClickEventHandler ts0MajorRightSingleClickSubscribers;
        private _DSchedOCXEvents_TS0MajorSingleClickEventHandler ts0MajorSingleClickSubscribers;
        private _DSchedOCXEvents_TS0MinorDoubleClickEventHandler ts0MinorDoubleClickSubscribers;
        private _DSchedOCXEvents_TS0MinorRightDoubleClickEventHandler ts0MinorRightDoubleClickSubscribers;
        private _DSchedOCXEvents_TS0MinorRightSingleClickEventHandler ts0MinorRightSingleClickSubscribers;
        private _DSchedOCXEvents_TS0MinorSingleClickEventHandler ts0MinorSingleClickSubscribers;
        private _DSchedOCXEvents_TS0ScrollPastBegEventHandler ts0ScrollPastBegSubscribers;
        private _DSchedOCXEvents_TS0ScrollPastEndEventHandler ts0ScrollPastEndSubscribers;
        private _DSchedOCXEvents_TS0DateTimeViewChangedEventHandler ts0DateTimeViewChangedSubscribers;
        private _DSchedOCXEvents_TS0SizeChangedEventHandler ts0SizeChangedSubscribers;
        private _DSchedOCXEvents_TS1MajorDoubleClickEventHandler ts1MajorDoubleClickSubscribers;

        // The names the RaiseOn methods read, each the storage of its event.
        private _DSchedOCXEvents_TS1MajorRightDoubleClickEventHandler TS1MajorRightDoubleClickEvent { get { return TS1MajorRightDoubleClick; } }
        /// <summary>
        /// Each getter from TS1MajorRightDoubleClickEvent through TBChangedEvent holds no state and
        /// only returns the member named without the Event suffix. Because it returns that member
        /// directly, the member's type must stay convertible to the delegate type declared on the
        /// property.
        /// </summary>
        private _DSchedOCXEvents_TS1MajorRightSingleClickEventHandler TS1MajorRightSingleClickEvent { get { return TS1MajorRightSingleClick; } }
        private _DSchedOCXEvents_TS1MajorSingleClickEventHandler TS1MajorSingleClickEvent { get { return TS1MajorSingleClick; } }
        private _DSchedOCXEvents_TS1MinorDoubleClickEventHandler TS1MinorDoubleClickEvent { get { return TS1MinorDoubleClick; } }
        private _DSchedOCXEvents_TS1MinorRightDoubleClickEventHandler TS1MinorRightDoubleClickEvent { get { return TS1MinorRightDoubleClick; } }
        private _DSchedOCXEvents_TS1MinorRightSingleClickEventHandler TS1MinorRightSingleClickEvent { get { return TS1MinorRightSingleClick; } }
        private _DSchedOCXEvents_TS1MinorSingleClickEventHandler TS1MinorSingleClickEvent { get { return TS1MinorSingleClick; } }
        private _DSchedOCXEvents_TS1ScrollPastBegEventHandler TS1ScrollPastBegEvent { get { return TS1ScrollPastBeg; } }
        private _DSchedOCXEvents_TS1ScrollPastEndEventHandler TS1ScrollPastEndEvent { get { return TS1ScrollPastEnd; } }
        private _DSchedOCXEvents_TS1DateTimeViewChangedEventHandler TS1DateTimeViewChangedEvent { get { return TS1DateTimeViewChanged; } }
        private _DSchedOCXEvents_TS1SizeChangedEventHandler TS1SizeChangedEvent { get { return TS1SizeChanged; } }
        /// <summary>
        /// The bar getters cover begin, middle, end and whole-bar hits, each for single and double
        /// click and the right-button forms, and all follow the same forwarding rule.
        /// </summary>
        private _DSchedOCXEvents_BarBegDoubleClickEventHandler BarBegDoubleClickEvent { get { return BarBegDoubleClick; } }
        private _DSchedOCXEvents_BarBegRightDoubleClickEventHandler BarBegRightDoubleClickEvent { get { return BarBegRightDoubleClick; } }
        private _DSchedOCXEvents_BarBegRightSingleClickEventHandler BarBegRightSingleClickEvent { get { return BarBegRightSingleClick; } }
        private _DSchedOCXEvents_BarBegSingleClickEventHandler BarBegSingleClickEvent { get { return BarBegSingleClick; } }
        private _DSchedOCXEvents_BarDoubleClickEventHandler BarDoubleClickEvent { get { return BarDoubleClick; } }
        private _DSchedOCXEvents_BarEndDoubleClickEventHandler BarEndDoubleClickEvent { get { return BarEndDoubleClick; } }
        private _DSchedOCXEvents_BarEndRightDoubleClickEventHandler BarEndRightDoubleClickEvent { get { return BarEndRightDoubleClick; } }
        private _DSchedOCXEvents_BarEndRightSingleClickEventHandler BarEndRightSingleClickEvent { get { return BarEndRightSingleClick; } }
        private _DSchedOCXEvents_BarEndSingleClickEventHandler BarEndSingleClickEvent { get { return BarEndSingleClick; } }
        private _DSchedOCXEvents_BarMidDoubleClickEventHandler BarMidDoubleClickEvent { get { return BarMidDoubleClick; } }
        private _DSchedOCXEvents_BarMidRightDoubleClickEventHandler BarMidRightDoubleClickEvent { get { return BarMidRightDoubleClick; } }
        private _DSchedOCXEvents_BarMidRightSingleClickEventHandler BarMidRightSingleClickEvent { get { return BarMidRightSingleClick; } }
        private _DSchedOCXEvents_BarMidSingleClickEventHandler BarMidSingleClickEvent { get { return BarMidSingleClick; } }
        private _DSchedOCXEvents_BarRightDoubleClickEventHandler BarRightDoubleClickEvent { get { return BarRightDoubleClick; } }
        private _DSchedOCXEvents_BarRightSingleClickEventHandler BarRightSingleClickEvent { get { return BarRightSingleClick; } }
        private _DSchedOCXEvents_BarSingleClickEventHandler BarSingleClickEvent { get { return BarSingleClick; } }
        /// <summary>
        /// The cell, mode, legend, resource and background getters below forward in the same way.
        /// No getter combines or filters handlers, so what the named member holds is exactly what
        /// is returned.
        /// </summary>
        private _DSchedOCXEvents_CellDoubleClickEventHandler CellDoubleClickEvent { get { return CellDoubleClick; } }
        private _DSchedOCXEvents_CellGotFocusEventHandler CellGotFocusEvent { get { return CellGotFocus; } }
        private _DSchedOCXEvents_CellLostFocusEventHandler CellLostFocusEvent { get { return CellLostFocus; } }
        private _DSchedOCXEvents_CellRightDoubleClickEventHandler CellRightDoubleClickEvent { get { return CellRightDoubleClick; } }
        private _DSchedOCXEvents_CellRightSingleClickEventHandler CellRightSingleClickEvent { get { return CellRightSingleClick; } }
        private _DSchedOCXEvents_CellSingleClickEventHandler CellSingleClickEvent { get { return CellSingleClick; } }
        private _DSchedOCXEvents_DisplayModeChangedEventHandler DisplayModeChangedEvent { get { return DisplayModeChanged; } }
        private _DSchedOCXEvents_HeaderHeightChangedEventHandler HeaderHeightChangedEvent { get { return HeaderHeightChanged; } }
        private _DSchedOCXEvents_InsertModeChangedEventHandler InsertModeChangedEvent { get { return InsertModeChanged; } }
        private _DSchedOCXEvents_LegendDoubleClickEventHandler LegendDoubleClickEvent { get { return LegendDoubleClick; } }
        private _DSchedOCXEvents_LegendSingleClickEventHandler LegendSingleClickEvent { get { return LegendSingleClick; } }
        private _DSchedOCXEvents_LegendSizeChangedEventHandler LegendSizeChangedEvent { get { return LegendSizeChanged; } }
        private _DSchedOCXEvents_ResChangedEventHandler ResChangedEvent { get { return ResChanged; } }
        private _DSchedOCXEvents_ResColResizedEventHandler ResColResizedEvent { get { return ResColResized; } }
        private _DSchedOCXEvents_ResHdrDoubleClickEventHandler ResHdrDoubleClickEvent { get { return ResHdrDoubleClick; } }
        private _DSchedOCXEvents_ResHdrRightDoubleClickEventHandler ResHdrRightDoubleClickEvent { get { return ResHdrRightDoubleClick; } }
        private _DSchedOCXEvents_ResHdrRightSingleClickEventHandler ResHdrRightSingleClickEvent { get { return ResHdrRightSingleClick; } }
        private _DSchedOCXEvents_ResHdrSingleClickEventHandler ResHdrSingleClickEvent { get { return ResHdrSingleClick; } }
        private _DSchedOCXEvents_ResHeightChangedEventHandler ResHeightChangedEvent { get { return ResHeightChanged; } }
        private _DSchedOCXEvents_ResScrollPastBegEventHandler ResScrollPastBegEvent { get { return ResScrollPastBeg; } }
        private _DSchedOCXEvents_ResScrollPastEndEventHandler ResScrollPastEndEvent { get { return ResScrollPastEnd; } }
        private _DSchedOCXEvents_ResViewChangedEventHandler ResViewChangedEvent { get { return ResViewChanged; } }
        private _DSchedOCXEvents_ResWidthChangedEventHandler ResWidthChangedEvent { get { return ResWidthChanged; } }
        private _DSchedOCXEvents_SchedBackDoubleClickEventHandler SchedBackDoubleClickEvent { get { return SchedBackDoubleClick; } }
        private _DSchedOCXEvents_SchedBackRightDoubleClickEventHandler SchedBackRightDoubleClickEvent { get { return SchedBackRightDoubleClick; } }
        private _DSchedOCXEvents_SchedBackRightSingleClickEventHandler SchedBackRightSingleClickEvent { get { return SchedBackRightSingleClick; } }
        private _DSchedOCXEvents_SchedBackSingleClickEventHandler SchedBackSingleClickEvent { get { return SchedBackSingleClick; } }
        /// <summary>
        /// The time block getters before TBDurChangedEvent still forward to named members, while
        /// the next four read fields of this file. Time block events therefore come from two
        /// different kinds of storage.
        /// </summary>
        private _DSchedOCXEvents_TBBegChangedEventHandler TBBegChangedEvent { get { return TBBegChanged; } }
        private _DSchedOCXEvents_TBChangeBeginEventHandler TBChangeBeginEvent { get { return TBChangeBegin; } }
        private _DSchedOCXEvents_TBChangedEventHandler TBChangedEvent { get { return TBChanged; } }
        /// <summary>
        /// From here to the end of the list, the getters read the subscriber fields declared above
        /// instead of named members. For these events, a handler is visible through the property
        /// only once it is stored in the corresponding field.
        /// </summary>
        private _DSchedOCXEvents_TBDurChangedEventHandler TBDurChangedEvent { get { return tbDurChangedSubscribers; } }
        private _DSchedOCXEvents_TBEndChangedEventHandler TBEndChangedEvent { get { return tbEndChangedSubscribers; } }
        private _DSchedOCXEvents_TBPullDownEventHandler TBPullDownEvent { get { return tbPullDownSubscribers; } }
        private _DSchedOCXEvents_TBPullDownEndEventHandler TBPullDownEndEvent { get { return tbPullDownEndSubscribers; } }
        private _DSchedOCXEvents_TS0MajorDoubleClickEventHandler TS0MajorDoubleClickEvent { get { return ts0MajorDoubleClickSubscribers; } }
        private _DSchedOCXEvents_TS0MajorRightDoubleClickEventHandler TS0MajorRightDoubleClickEvent { get { return ts0MajorRightDoubleClickSubscribers; } }
        private _DSchedOCXEvents_TS0MajorRightSingleClickEventHandler TS0MajorRightSingleClickEvent { get { return ts0MajorRightSingleClickSubscribers; } }
        private _DSchedOCXEvents_TS0MajorSingleClickEventHandler TS0MajorSingleClickEvent { get { return ts0MajorSingleClickSubscribers; } }
        private _DSchedOCXEvents_TS0MinorDoubleClickEventHandler TS0MinorDoubleClickEvent { get { return ts0MinorDoubleClickSubscribers; } }
        private _DSchedOCXEvents_TS0MinorRightDoubleClickEventHandler TS0MinorRightDoubleClickEvent { get { return ts0MinorRightDoubleClickSubscribers; } }
        private _DSchedOCXEvents_TS0MinorRightSingleClickEventHandler TS0MinorRightSingleClickEvent { get { return ts0MinorRightSingleClickSubscribers; } }
        private _DSchedOCXEvents_TS0MinorSingleClickEventHandler TS0MinorSingleClickEvent { get { return ts0MinorSingleClickSubscribers; } }
        private _DSchedOCXEvents_TS0ScrollPastBegEventHandler TS0ScrollPastBegEvent { get { return ts0ScrollPastBegSubscribers; } }
        private _DSchedOCXEvents_TS0ScrollPastEndEventHandler TS0ScrollPastEndEvent { get { return ts0ScrollPastEndSubscribers; } }
        private _DSchedOCXEvents_TS0DateTimeViewChangedEventHandler TS0DateTimeViewChangedEvent { get { return ts0DateTimeViewChangedSubscribers; } }
        private _DSchedOCXEvents_TS0SizeChangedEventHandler TS0SizeChangedEvent { get { return ts0SizeChangedSubscribers; } }
        /// <summary>
        /// TS1MajorDoubleClick is the one TS1 event read from a field here, while the other TS1
        /// getters forward to named members. Moving an event from one style to the other means
        /// changing both its storage and its getter.
        /// </summary>
        private _DSchedOCXEvents_TS1MajorDoubleClickEventHandler TS1MajorDoubleClickEvent { get { return ts1MajorDoubleClickSubscribers; } }

        /// <summary>The control's properties can be read once it is created.</summary>
        private bool PropsValid()
        {
            // The result is true exactly when GetOcx returns a non-null object. The check runs on
            // every call and nothing is cached, so each caller gets the state at the moment it
            // asks.
            return GetOcx() != null;
        }
    }
}
