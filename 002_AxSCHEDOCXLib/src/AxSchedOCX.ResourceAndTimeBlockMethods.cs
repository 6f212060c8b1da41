/*
 * Forwards calls from .NET code to the control object held in the ocx field and keeps the delegate
 * lists behind a set of control events. Each event's add and remove accessors lock the instance
 * and rebuild one private delegate field with Delegate.Combine or Delegate.Remove, so that field
 * is null until the first handler is added and null again once the last is removed. Each method
 * first checks that ocx is not null, throwing InvalidActiveXStateException named after the method
 * if it is. It then passes its arguments straight through and returns what ocx returns. No value
 * is cached here, so every read goes to ocx again.
 */
namespace AxSCHEDOCXLib {

    public partial class AxSchedOCX : ActiveX.AxHost {

        /// <summary>
        /// Keeps its subscribers in tbDurChangedSubscribers, a private field that is null while
        /// nobody is subscribed. The other events repeat this exact shape, each with its own field
        /// and handler type, so a change to how this event locks or stores its list would usually
        /// be mirrored in each of them.
        /// </summary>
        public event _DSchedOCXEvents_TBDurChangedEventHandler TBDurChanged {
            // Synchronized on an instance accessor locks this control object for the whole add.
            // Without it, two threads adding at once could both read the same old list, each write
            // back its own combined list, and one of the two handlers would be lost. Code
            // elsewhere that locks on the control instance waits on this same lock.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                // Delegates are immutable, so Combine builds a new list that must be stored back
                // into the field. Trace: field null, add A gives A; add B gives A then B, and the
                // handlers run in that order. The cast is needed because Combine returns the base
                // Delegate type.
                tbDurChangedSubscribers = (_DSchedOCXEvents_TBDurChangedEventHandler)System.Delegate.Combine(tbDurChangedSubscribers, value);
            }
            // The remove accessor takes the same instance lock as add, so a removal cannot
            // interleave with an add and overwrite the other's change.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                // Remove takes off the last occurrence of value. Trace: list A, B, A; removing A
                // leaves A, B. Removing a handler that is not in the list returns the list
                // unchanged, and removing the only handler leaves null, so anything reading the
                // field must allow for null.
                tbDurChangedSubscribers = (_DSchedOCXEvents_TBDurChangedEventHandler)System.Delegate.Remove(tbDurChangedSubscribers, value);
            }
        }

        /// <summary>
        /// This follows the same pattern as TBDurChanged, with the tbEndChangedSubscribers field as the store for its
        /// subscribers.
        /// </summary>
        public event _DSchedOCXEvents_TBEndChangedEventHandler TBEndChanged {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                // Because each add builds a new list, code that copied tbEndChangedSubscribers
                // before this assignment keeps the old list; the new handler is seen only by reads
                // of the field made after it.
                tbEndChangedSubscribers = (_DSchedOCXEvents_TBEndChangedEventHandler)System.Delegate.Combine(tbEndChangedSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                tbEndChangedSubscribers = (_DSchedOCXEvents_TBEndChangedEventHandler)System.Delegate.Remove(tbEndChangedSubscribers, value);
            }
        }

        /// <summary>
        /// Adding the same handler twice puts it in tbPullDownSubscribers twice, so it runs twice
        /// each time the list is invoked and needs two removals before it stops running.
        /// </summary>
        public event _DSchedOCXEvents_TBPullDownEventHandler TBPullDown {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                tbPullDownSubscribers = (_DSchedOCXEvents_TBPullDownEventHandler)System.Delegate.Combine(tbPullDownSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                tbPullDownSubscribers = (_DSchedOCXEvents_TBPullDownEventHandler)System.Delegate.Remove(tbPullDownSubscribers, value);
            }
        }

        /// <summary>
        /// A handler bound to an instance method keeps its target object reachable through
        /// tbPullDownEndSubscribers until it is removed, so a subscriber meant to live shorter than
        /// this control needs to unsubscribe.
        /// </summary>
        public event _DSchedOCXEvents_TBPullDownEndEventHandler TBPullDownEnd {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                tbPullDownEndSubscribers = (_DSchedOCXEvents_TBPullDownEndEventHandler)System.Delegate.Combine(tbPullDownEndSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                tbPullDownEndSubscribers = (_DSchedOCXEvents_TBPullDownEndEventHandler)System.Delegate.Remove(tbPullDownEndSubscribers, value);
            }
        }

        /// <summary>
        /// Combining a delegate that is itself multicast appends all of its entries in order.
        /// Removing that same multicast delegate later takes effect only if those entries still
        /// stand together, in the same order, inside the list.
        /// </summary>
        public event _DSchedOCXEvents_TS0MajorDoubleClickEventHandler TS0MajorDoubleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0MajorDoubleClickSubscribers = (_DSchedOCXEvents_TS0MajorDoubleClickEventHandler)System.Delegate.Combine(ts0MajorDoubleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MajorDoubleClickSubscribers = (_DSchedOCXEvents_TS0MajorDoubleClickEventHandler)System.Delegate.Remove(ts0MajorDoubleClickSubscribers, value);
            }
        }

        public event _DSchedOCXEvents_TS0MajorRightDoubleClickEventHandler TS0MajorRightDoubleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0MajorRightDoubleClickSubscribers = (_DSchedOCXEvents_TS0MajorRightDoubleClickEventHandler)System.Delegate.Combine(ts0MajorRightDoubleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MajorRightDoubleClickSubscribers = (_DSchedOCXEvents_TS0MajorRightDoubleClickEventHandler)System.Delegate.Remove(ts0MajorRightDoubleClickSubscribers, value);
            }
        }

        /// <summary>
        /// Passing null to either accessor changes nothing, because Combine and Remove both give
        /// back the existing list when value is null.
        /// </summary>
        public event _DSchedOCXEvents_TS0MajorRightSingleClickEventHandler TS0MajorRightSingleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0MajorRightSingleClickSubscribers = (_DSchedOCXEvents_TS0MajorRightSingleClickEventHandler)System.Delegate.Combine(ts0MajorRightSingleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MajorRightSingleClickSubscribers = (_DSchedOCXEvents_TS0MajorRightSingleClickEventHandler)System.Delegate.Remove(ts0MajorRightSingleClickSubscribers, value);
            }
        }

        /// <summary>
        /// The lock is held only while the list is rebuilt and assigned, and it is released as soon
        /// as the accessor returns.
        /// </summary>
        public event _DSchedOCXEvents_TS0MajorSingleClickEventHandler TS0MajorSingleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0MajorSingleClickSubscribers = (_DSchedOCXEvents_TS0MajorSingleClickEventHandler)System.Delegate.Combine(ts0MajorSingleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MajorSingleClickSubscribers = (_DSchedOCXEvents_TS0MajorSingleClickEventHandler)System.Delegate.Remove(ts0MajorSingleClickSubscribers, value);
            }
        }

        public event _DSchedOCXEvents_TS0MinorDoubleClickEventHandler TS0MinorDoubleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                // Combine leaves the old list object as it was; only the field now refers to the
                // longer list, which is why the result is assigned rather than discarded.
                ts0MinorDoubleClickSubscribers = (_DSchedOCXEvents_TS0MinorDoubleClickEventHandler)System.Delegate.Combine(ts0MinorDoubleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MinorDoubleClickSubscribers = (_DSchedOCXEvents_TS0MinorDoubleClickEventHandler)System.Delegate.Remove(ts0MinorDoubleClickSubscribers, value);
            }
        }

        /// <summary>
        /// The link between an event and its field is only
        /// the name in these accessors, so when editing, check the field name and not just the
        /// order of the fields.
        /// </summary>
        public event _DSchedOCXEvents_TS0MinorRightDoubleClickEventHandler TS0MinorRightDoubleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0MinorRightDoubleClickSubscribers = (_DSchedOCXEvents_TS0MinorRightDoubleClickEventHandler)System.Delegate.Combine(ts0MinorRightDoubleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MinorRightDoubleClickSubscribers = (_DSchedOCXEvents_TS0MinorRightDoubleClickEventHandler)System.Delegate.Remove(ts0MinorRightDoubleClickSubscribers, value);
            }
        }

        public event _DSchedOCXEvents_TS0MinorRightSingleClickEventHandler TS0MinorRightSingleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0MinorRightSingleClickSubscribers = (_DSchedOCXEvents_TS0MinorRightSingleClickEventHandler)System.Delegate.Combine(ts0MinorRightSingleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MinorRightSingleClickSubscribers = (_DSchedOCXEvents_TS0MinorRightSingleClickEventHandler)System.Delegate.Remove(ts0MinorRightSingleClickSubscribers, value);
            }
        }

        public event _DSchedOCXEvents_TS0MinorSingleClickEventHandler TS0MinorSingleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0MinorSingleClickSubscribers = (_DSchedOCXEvents_TS0MinorSingleClickEventHandler)System.Delegate.Combine(ts0MinorSingleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0MinorSingleClickSubscribers = (_DSchedOCXEvents_TS0MinorSingleClickEventHandler)System.Delegate.Remove(ts0MinorSingleClickSubscribers, value);
            }
        }

        /// <summary>
        /// This event and TS0ScrollPastEnd keep separate fields, so a handler added to one never
        /// appears in the other's list and each must be unsubscribed on its own.
        /// </summary>
        public event _DSchedOCXEvents_TS0ScrollPastBegEventHandler TS0ScrollPastBeg {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0ScrollPastBegSubscribers = (_DSchedOCXEvents_TS0ScrollPastBegEventHandler)System.Delegate.Combine(ts0ScrollPastBegSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0ScrollPastBegSubscribers = (_DSchedOCXEvents_TS0ScrollPastBegEventHandler)System.Delegate.Remove(ts0ScrollPastBegSubscribers, value);
            }
        }

        public event _DSchedOCXEvents_TS0ScrollPastEndEventHandler TS0ScrollPastEnd {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0ScrollPastEndSubscribers = (_DSchedOCXEvents_TS0ScrollPastEndEventHandler)System.Delegate.Combine(ts0ScrollPastEndSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0ScrollPastEndSubscribers = (_DSchedOCXEvents_TS0ScrollPastEndEventHandler)System.Delegate.Remove(ts0ScrollPastEndSubscribers, value);
            }
        }

        public event _DSchedOCXEvents_TS0DateTimeViewChangedEventHandler TS0DateTimeViewChanged {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0DateTimeViewChangedSubscribers = (_DSchedOCXEvents_TS0DateTimeViewChangedEventHandler)System.Delegate.Combine(ts0DateTimeViewChangedSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0DateTimeViewChangedSubscribers = (_DSchedOCXEvents_TS0DateTimeViewChangedEventHandler)System.Delegate.Remove(ts0DateTimeViewChangedSubscribers, value);
            }
        }

        /// <summary>
        /// The events use explicit accessors rather than field-like syntax, so the name and type of
        /// each backing field are chosen here, and the link between event and field is only the
        /// name written in the accessors.
        /// </summary>
        public event _DSchedOCXEvents_TS0SizeChangedEventHandler TS0SizeChanged {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts0SizeChangedSubscribers = (_DSchedOCXEvents_TS0SizeChangedEventHandler)System.Delegate.Combine(ts0SizeChangedSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts0SizeChangedSubscribers = (_DSchedOCXEvents_TS0SizeChangedEventHandler)System.Delegate.Remove(ts0SizeChangedSubscribers, value);
            }
        }

        /// <summary>
        /// The methods after this event do not read or change any subscriber field; they only
        /// forward to ocx.
        /// </summary>
        public event _DSchedOCXEvents_TS1MajorDoubleClickEventHandler TS1MajorDoubleClick {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                ts1MajorDoubleClickSubscribers = (_DSchedOCXEvents_TS1MajorDoubleClickEventHandler)System.Delegate.Combine(ts1MajorDoubleClickSubscribers, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                ts1MajorDoubleClickSubscribers = (_DSchedOCXEvents_TS1MajorDoubleClickEventHandler)System.Delegate.Remove(ts1MajorDoubleClickSubscribers, value);
            }
        }

        /// <summary>
        /// The name goes to ocx unchecked, so null or empty strings reach ocx as they are, and the
        /// short it returns comes back unchanged; nothing here maps or validates the result.
        /// </summary>
        public virtual short ResourceNum(string name) {
            // Checking ocx first turns a call made while no control object is held into
            // InvalidActiveXStateException, instead of a NullReferenceException on the forwarding
            // line.
            if ((ocx == null)) {
                // The first argument is the literal method name, so renaming the method without
                // changing this string makes the exception report the old name. MethodInvoke marks
                // the failure as a method call rather than a property get or set.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResourceNum", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // No try or catch surrounds the call, so any exception thrown by ocx reaches the
            // caller unchanged.
            short returnValue = ocx.ResourceNum(name);
            return returnValue;
        }

        /// <summary>
        /// Coordinates are 16-bit, so callers holding int positions must cast, and values outside
        /// -32768 to 32767 cannot be passed at all. The short result is whatever ocx reports for
        /// that point.
        /// </summary>
        public virtual short PointToResource(short x, short y) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PointToResource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.PointToResource(x, y);
            return returnValue;
        }

        /// <summary>
        /// x and y are ref, so C# requires the caller to assign both before the call. Their current
        /// values go in, and whatever ocx writes comes back in the same variables, alongside the
        /// short return value.
        /// </summary>
        public virtual short ResourceToPoint(short resource, ref short x, ref short y) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResourceToPoint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The ref arguments are handed straight on, so writes made by ocx land directly in the
            // caller's variables and no copy is kept in this class.
            short returnValue = ocx.ResourceToPoint(resource, ref x, ref y);
            return returnValue;
        }

        /// <summary>
        /// Same shape as PointToResource: two 16-bit coordinates in, one short out, with no check
        /// of the point here.
        /// </summary>
        public virtual short PointToLegend(short x, short y) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PointToLegend", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.PointToLegend(x, y);
            return returnValue;
        }

        /// <summary>
        /// Mirrors ResourceToPoint, with legend in place of resource; x and y are both read and
        /// overwritten through ref.
        /// </summary>
        public virtual short LegendToPoint(short legend, ref short x, ref short y) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LegendToPoint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.LegendToPoint(legend, ref x, ref y);
            return returnValue;
        }

        /// <summary>
        /// Gives two results: the short return value and timeBlock, which ocx may overwrite through
        /// ref. A caller that only wants the return value must still pass an assigned short
        /// variable for timeBlock.
        /// </summary>
        public virtual short PointToBar(short x, short y, ref short timeBlock) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PointToBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.PointToBar(x, y, ref timeBlock);
            return returnValue;
        }

        /// <summary>
        /// Takes a string and returns a short, while FontName goes from a short to a string.
        /// Whether one undoes the other is decided entirely by ocx.
        /// </summary>
        public virtual short FontNum(string fontName) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FontNum", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.FontNum(fontName);
            return returnValue;
        }

        public virtual string FontName(short fontNum) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.FontName(fontNum);
            return returnValue;
        }

        /// <summary>
        /// Takes and returns nothing. Whatever it changes lives in ocx; no subscriber list or other
        /// state in this class is touched.
        /// </summary>
        public virtual void ResClear() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResClear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ResClear();
        }

        /// <summary>
        /// A bare pass-through like ResClear, so the caller learns of a failure only through an
        /// exception from ocx.
        /// </summary>
        public virtual void TBClear() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TBClear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.TBClear();
        }

        /// <summary>
        /// C# cannot declare a named property that takes an index, so indexed values appear as get_
        /// and set_ method pairs. Here both halves use timeUnitIndex, and the setter takes the new
        /// string as param0.
        /// </summary>
        public virtual string get_TimeUnitStrings(short timeUnitIndex) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TimeUnitStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TimeUnitStrings(timeUnitIndex);
            return returnValue;
        }

        /// <summary>
        /// The setter returns nothing, so to see what ocx kept, read it back with
        /// get_TimeUnitStrings using the same index.
        /// </summary>
        public virtual void set_TimeUnitStrings(short timeUnitIndex, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TimeUnitStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TimeUnitStrings(timeUnitIndex, param0);
        }

        /// <summary>
        /// Takes two indexes, monthIndex and stringType, and the getter and setter must both be
        /// given the same pair to address one entry.
        /// </summary>
        public virtual string get_MonthNameStrings(short monthIndex, short stringType) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_MonthNameStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_MonthNameStrings(monthIndex, stringType);
            return returnValue;
        }

        /// <summary>
        /// param0 comes last, after both indexes. Swapping monthIndex and stringType still
        /// compiles, since both are short, but it addresses a different entry.
        /// </summary>
        public virtual void set_MonthNameStrings(short monthIndex, short stringType, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_MonthNameStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_MonthNameStrings(monthIndex, stringType, param0);
        }

        /// <summary>
        /// Same two-index shape as the month names, with weekIndex first and stringType second.
        /// </summary>
        public virtual string get_WeekDayStrings(short weekIndex, short stringType) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_WeekDayStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_WeekDayStrings(weekIndex, stringType);
            return returnValue;
        }

        public virtual void set_WeekDayStrings(short weekIndex, short stringType, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_WeekDayStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_WeekDayStrings(weekIndex, stringType, param0);
        }

        /// <summary>
        /// Unlike the month and weekday strings, the quarter strings take a single index.
        /// </summary>
        public virtual string get_QuarterNameStrings(short quarterIndex) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_QuarterNameStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_QuarterNameStrings(quarterIndex);
            return returnValue;
        }

        public virtual void set_QuarterNameStrings(short quarterIndex, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_QuarterNameStrings", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_QuarterNameStrings(quarterIndex, param0);
        }

        /// <summary>
        /// Takes no arguments and returns nothing; after the usual null check, the call goes
        /// straight to ocx.
        /// </summary>
        public virtual void AboutBox() {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }

        /// <summary>
        /// Reads a short per index, not a name string; the value is passed back exactly as ocx
        /// gives it.
        /// </summary>
        public virtual short get_ResFontName(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_ResFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_ResFontName(index);
            return returnValue;
        }

        public virtual void set_ResFontName(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_ResFontName", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_ResFontName(index, param0);
        }

        /// <summary>
        /// The percent is a short, so any value passed to the setter must fit in 16 bits, and no
        /// range check happens here.
        /// </summary>
        public virtual short get_ResFontSizePercent(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_ResFontSizePercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_ResFontSizePercent(index);
            return returnValue;
        }

        public virtual void set_ResFontSizePercent(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_ResFontSizePercent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_ResFontSizePercent(index, param0);
        }

        /// <summary>
        /// Bold is carried as a short rather than a bool; both directions pass the number through
        /// without mapping it to true or false.
        /// </summary>
        public virtual short get_ResFontBold(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_ResFontBold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_ResFontBold(index);
            return returnValue;
        }

        public virtual void set_ResFontBold(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_ResFontBold", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_ResFontBold(index, param0);
        }

        /// <summary>
        /// Italic follows the same short-valued pattern as bold, per index.
        /// </summary>
        public virtual short get_ResFontItalic(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_ResFontItalic", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_ResFontItalic(index);
            return returnValue;
        }

        public virtual void set_ResFontItalic(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_ResFontItalic", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_ResFontItalic(index, param0);
        }

        /// <summary>
        /// Reads and writes both go to ocx by index. Nothing in this class ties ResDelete,
        /// ResInsert and ResIsEmpty together or requires them to be called in any order.
        /// </summary>
        public virtual short get_ResDelete(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_ResDelete", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_ResDelete(index);
            return returnValue;
        }

        public virtual void set_ResDelete(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_ResDelete", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_ResDelete(index, param0);
        }

        public virtual short get_ResInsert(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_ResInsert", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_ResInsert(index);
            return returnValue;
        }

        public virtual void set_ResInsert(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_ResInsert", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_ResInsert(index, param0);
        }

        public virtual short get_ResIsEmpty(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_ResIsEmpty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_ResIsEmpty(index);
            return returnValue;
        }

        public virtual void set_ResIsEmpty(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_ResIsEmpty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_ResIsEmpty(index, param0);
        }

        /// <summary>
        /// Each column setting from here on takes a column index first and forwards it untouched,
        /// so an out-of-range index is left to ocx to handle.
        /// </summary>
        public virtual short get_TBColField(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBColField(index);
            return returnValue;
        }

        public virtual void set_TBColField(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColField", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColField(index, param0);
        }

        /// <summary>
        /// The format is passed as a string in both directions; it is not parsed or checked here.
        /// </summary>
        public virtual string get_TBColFormat(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBColFormat(index);
            return returnValue;
        }

        public virtual void set_TBColFormat(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColFormat", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColFormat(index, param0);
        }

        public virtual string get_TBColLabel(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColLabel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBColLabel(index);
            return returnValue;
        }

        public virtual void set_TBColLabel(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColLabel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColLabel(index, param0);
        }

        /// <summary>
        /// The width is a short, so values above 32767 cannot be passed without an overflowing
        /// cast.
        /// </summary>
        public virtual short get_TBColWidth(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBColWidth(index);
            return returnValue;
        }

        public virtual void set_TBColWidth(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColWidth(index, param0);
        }

        public virtual short get_TBColAlignment(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColAlignment", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBColAlignment(index);
            return returnValue;
        }

        public virtual void set_TBColAlignment(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColAlignment", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColAlignment(index, param0);
        }

        /// <summary>
        /// Visible, frozen, editable and resizable all carry shorts rather than bools, and each
        /// number is forwarded as given.
        /// </summary>
        public virtual short get_TBColVisible(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBColVisible(index);
            return returnValue;
        }

        public virtual void set_TBColVisible(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColVisible(index, param0);
        }

        public virtual short get_TBColFrozen(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColFrozen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBColFrozen(index);
            return returnValue;
        }

        public virtual void set_TBColFrozen(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColFrozen", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColFrozen(index, param0);
        }

        public virtual short get_TBColEditable(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColEditable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBColEditable(index);
            return returnValue;
        }

        public virtual void set_TBColEditable(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColEditable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColEditable(index, param0);
        }

        public virtual short get_TBColResizable(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBColResizable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBColResizable(index);
            return returnValue;
        }

        public virtual void set_TBColResizable(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBColResizable", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBColResizable(index, param0);
        }

        /// <summary>
        /// A time block's resource is held as a short, the same type ResourceNum returns. Whether a
        /// given number is accepted here is for ocx to decide.
        /// </summary>
        public virtual short get_TBResource(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBResource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBResource(index);
            return returnValue;
        }

        public virtual void set_TBResource(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBResource", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBResource(index, param0);
        }

        /// <summary>
        /// Begin, end and duration are passed as strings, so any parsing or formatting of times
        /// happens in ocx or in the caller, not here.
        /// </summary>
        public virtual string get_TBBeg(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBBeg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBBeg(index);
            return returnValue;
        }

        public virtual void set_TBBeg(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBBeg", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBBeg(index, param0);
        }

        public virtual string get_TBEnd(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBEnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBEnd(index);
            return returnValue;
        }

        /// <summary>
        /// Each setter is a separate call to ocx; this class does not recompute the begin or the
        /// duration when the end is set.
        /// </summary>
        public virtual void set_TBEnd(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBEnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBEnd(index, param0);
        }

        public virtual string get_TBDur(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBDur", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBDur(index);
            return returnValue;
        }

        public virtual void set_TBDur(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBDur", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBDur(index, param0);
        }

        /// <summary>
        /// Bar and group are shorts per time block, forwarded as given.
        /// </summary>
        public virtual short get_TBBar(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBBar(index);
            return returnValue;
        }

        public virtual void set_TBBar(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBBar(index, param0);
        }

        public virtual short get_TBGroup(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBGroup", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short returnValue = ocx.get_TBGroup(index);
            return returnValue;
        }

        public virtual void set_TBGroup(short index, short param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBGroup", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBGroup(index, param0);
        }

        /// <summary>
        /// The user fields are strings passed through untouched, each addressed by the same time
        /// block index as the other time block members.
        /// </summary>
        public virtual string get_TBUser1(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBUser1", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBUser1(index);
            return returnValue;
        }

        public virtual void set_TBUser1(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBUser1", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBUser1(index, param0);
        }

        public virtual string get_TBUser2(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBUser2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBUser2(index);
            return returnValue;
        }

        public virtual void set_TBUser2(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBUser2", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBUser2(index, param0);
        }

        public virtual string get_TBUser3(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBUser3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBUser3(index);
            return returnValue;
        }

        public virtual void set_TBUser3(short index, string param0) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_TBUser3", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_TBUser3(index, param0);
        }

        /// <summary>
        /// Forwarded like the other getters: null check, one call to ocx, result returned
        /// unchanged.
        /// </summary>
        public virtual string get_TBUser4(short index) {
            if ((ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_TBUser4", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string returnValue = ocx.get_TBUser4(index);
            return returnValue;
        }
    }
}
