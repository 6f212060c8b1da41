#pragma warning disable 1591

namespace AxSCHEDOCXLib {
    using System.ComponentModel;
    using System.Windows.Forms;
    
    
    [System.Windows.Forms.AxHost.ClsidAttribute("{cd01d844-3472-11cf-99e4-00006e22dd91}")]
    [System.ComponentModel.DefaultEvent("BarBegDoubleClick")]
    [System.ComponentModel.DesignTimeVisible(true)]
    public partial class AxSchedOCX : ActiveX.AxHost {
        /// <summary>
        /// With no handler attached the delegate field is null, so the method returns at once and e
        /// is simply dropped; otherwise sender and e are passed through untouched, so sender is
        /// whatever the caller supplies and need not be this control.
        /// </summary>
        internal void RaiseOnTS1MinorRightSingleClick(object sender, _DSchedOCXEvents_TS1MinorRightSingleClickEvent e) {
            // This null test is what lets a notification arrive before anyone has subscribed
            // without throwing a NullReferenceException.
            if ((this.TS1MinorRightSingleClickEvent != null)) {
                // Invoking a multicast delegate runs the attached handlers one after another in
                // the order they were added; if one throws, the later ones are skipped and the
                // exception leaves this method to the caller.
                this.TS1MinorRightSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same shape as the raiser above, but it fires a different delegate field with an argument
        /// of a different class, even though both argument classes hold the same dateTime and
        /// tSMinor fields.
        /// </summary>
        internal void RaiseOnTS1MinorSingleClick(object sender, _DSchedOCXEvents_TS1MinorSingleClickEvent e) {
            if ((this.TS1MinorSingleClickEvent != null)) {
                this.TS1MinorSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries the dateTime string and a short scrollType. This raiser and the
        /// past-end one below differ only in which field they fire, so one handler body written
        /// against those two fields can serve both.
        /// </summary>
        internal void RaiseOnTS1ScrollPastBeg(object sender, _DSchedOCXEvents_TS1ScrollPastBegEvent e) {
            if ((this.TS1ScrollPastBegEvent != null)) {
                this.TS1ScrollPastBegEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Fires only the past-end delegate field; subscribers to the past-beginning event are not
        /// called from here.
        /// </summary>
        internal void RaiseOnTS1ScrollPastEnd(object sender, _DSchedOCXEvents_TS1ScrollPastEndEvent e) {
            if ((this.TS1ScrollPastEndEvent != null)) {
                this.TS1ScrollPastEndEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Its argument adds a short direction to the dateTime and scrollType of the scroll-past
        /// events, so handlers that need to know which way the view moved read it from here rather
        /// than from the scroll-past events.
        /// </summary>
        internal void RaiseOnTS1DateTimeViewChanged(object sender, _DSchedOCXEvents_TS1DateTimeViewChangedEvent e) {
            if ((this.TS1DateTimeViewChangedEvent != null)) {
                this.TS1DateTimeViewChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument holds a single short size, so the value reaching handlers lies between
        /// -32768 and 32767.
        /// </summary>
        internal void RaiseOnTS1SizeChanged(object sender, _DSchedOCXEvents_TS1SizeChangedEvent e) {
            if ((this.TS1SizeChangedEvent != null)) {
                this.TS1SizeChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Unlike most raisers here, this method name ends in Event, matching the delegate field
        /// MouseDownEvent. Its argument holds short button and shift plus int x and y.
        /// </summary>
        internal void RaiseOnMouseDownEvent(object sender, _DSchedOCXEvents_MouseDownEvent e) {
            if ((this.MouseDownEvent != null)) {
                this.MouseDownEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Handlers run synchronously, so every handler attached here adds its running time to each
        /// move notification before this method returns to its caller.
        /// </summary>
        internal void RaiseOnMouseMoveEvent(object sender, _DSchedOCXEvents_MouseMoveEvent e) {
            if ((this.MouseMoveEvent != null)) {
                this.MouseMoveEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Mirrors the mouse-down raiser with its own delegate field and argument class; the
        /// button, shift, x and y fields have the same types as in the mouse-down argument.
        /// </summary>
        internal void RaiseOnMouseUpEvent(object sender, _DSchedOCXEvents_MouseUpEvent e) {
            if ((this.MouseUpEvent != null)) {
                this.MouseUpEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument pairs a short keyCode with a short shift, the same field pair the key-up
        /// argument carries.
        /// </summary>
        internal void RaiseOnKeyDownEvent(object sender, _DSchedOCXEvents_KeyDownEvent e) {
            if ((this.KeyDownEvent != null)) {
                this.KeyDownEvent(sender, e);
            }
        }
        
        /// <summary>
        /// All handlers receive the same argument instance, so a write to e.keyAscii is seen by
        /// later handlers and by the caller once this returns. If the first handler sets e.keyAscii
        /// to 0, a second handler reads 0.
        /// </summary>
        internal void RaiseOnKeyPressEvent(object sender, _DSchedOCXEvents_KeyPressEvent e) {
            if ((this.KeyPressEvent != null)) {
                this.KeyPressEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Separate delegate field from the key-down raiser; both arguments carry keyCode and
        /// shift, but in separate classes.
        /// </summary>
        internal void RaiseOnKeyUpEvent(object sender, _DSchedOCXEvents_KeyUpEvent e) {
            if ((this.KeyUpEvent != null)) {
                this.KeyUpEvent(sender, e);
            }
        }
        
        /// <summary>
        /// BarBegDoubleClick is the name the class attribute gives as DefaultEvent, and that
        /// attribute string must match a public event name on this class. Its argument holds one
        /// short timeBlock.
        /// </summary>
        internal void RaiseOnBarBegDoubleClick(object sender, _DSchedOCXEvents_BarBegDoubleClickEvent e) {
            if ((this.BarBegDoubleClickEvent != null)) {
                this.BarBegDoubleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Like every bar raiser in this file, the argument holds only a short timeBlock; the bar
        /// part and the click kind are known only from which raiser, and so which delegate field,
        /// fired.
        /// </summary>
        internal void RaiseOnBarBegRightDoubleClick(object sender, _DSchedOCXEvents_BarBegRightDoubleClickEvent e) {
            if ((this.BarBegRightDoubleClickEvent != null)) {
                this.BarBegRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarBegRightSingleClick(object sender, _DSchedOCXEvents_BarBegRightSingleClickEvent e) {
            if ((this.BarBegRightSingleClickEvent != null)) {
                this.BarBegRightSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Delivered only to handlers on the BarBegSingleClickEvent field; handlers attached to the
        /// double-click bar events are not called by this path.
        /// </summary>
        internal void RaiseOnBarBegSingleClick(object sender, _DSchedOCXEvents_BarBegSingleClickEvent e) {
            if ((this.BarBegSingleClickEvent != null)) {
                this.BarBegSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The plain Bar raisers, with no Beg, End or Mid in their names, fire their own delegate
        /// fields, so a handler on this one is not called for the Beg, End or Mid variants.
        /// </summary>
        internal void RaiseOnBarDoubleClick(object sender, _DSchedOCXEvents_BarDoubleClickEvent e) {
            if ((this.BarDoubleClickEvent != null)) {
                this.BarDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarEndDoubleClick(object sender, _DSchedOCXEvents_BarEndDoubleClickEvent e) {
            if ((this.BarEndDoubleClickEvent != null)) {
                this.BarEndDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarEndRightDoubleClick(object sender, _DSchedOCXEvents_BarEndRightDoubleClickEvent e) {
            if ((this.BarEndRightDoubleClickEvent != null)) {
                this.BarEndRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarEndRightSingleClick(object sender, _DSchedOCXEvents_BarEndRightSingleClickEvent e) {
            if ((this.BarEndRightSingleClickEvent != null)) {
                this.BarEndRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarEndSingleClick(object sender, _DSchedOCXEvents_BarEndSingleClickEvent e) {
            if ((this.BarEndSingleClickEvent != null)) {
                this.BarEndSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Handlers on the Mid fields get the same timeBlock-only argument shape as the Beg and End
        /// ones, so one handler body can read e.timeBlock for any of them.
        /// </summary>
        internal void RaiseOnBarMidDoubleClick(object sender, _DSchedOCXEvents_BarMidDoubleClickEvent e) {
            if ((this.BarMidDoubleClickEvent != null)) {
                this.BarMidDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarMidRightDoubleClick(object sender, _DSchedOCXEvents_BarMidRightDoubleClickEvent e) {
            if ((this.BarMidRightDoubleClickEvent != null)) {
                this.BarMidRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarMidRightSingleClick(object sender, _DSchedOCXEvents_BarMidRightSingleClickEvent e) {
            if ((this.BarMidRightSingleClickEvent != null)) {
                this.BarMidRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarMidSingleClick(object sender, _DSchedOCXEvents_BarMidSingleClickEvent e) {
            if ((this.BarMidSingleClickEvent != null)) {
                this.BarMidSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarRightDoubleClick(object sender, _DSchedOCXEvents_BarRightDoubleClickEvent e) {
            if ((this.BarRightDoubleClickEvent != null)) {
                this.BarRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarRightSingleClick(object sender, _DSchedOCXEvents_BarRightSingleClickEvent e) {
            if ((this.BarRightSingleClickEvent != null)) {
                this.BarRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnBarSingleClick(object sender, _DSchedOCXEvents_BarSingleClickEvent e) {
            if ((this.BarSingleClickEvent != null)) {
                this.BarSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries two short fields, row and col; the cell raisers all share this
        /// field pair.
        /// </summary>
        internal void RaiseOnCellDoubleClick(object sender, _DSchedOCXEvents_CellDoubleClickEvent e) {
            if ((this.CellDoubleClickEvent != null)) {
                this.CellDoubleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The got-focus and lost-focus raisers fire separate fields, so a handler that tracks the
        /// focused cell must subscribe to both to see both sides of a focus change.
        /// </summary>
        internal void RaiseOnCellGotFocus(object sender, _DSchedOCXEvents_CellGotFocusEvent e) {
            if ((this.CellGotFocusEvent != null)) {
                this.CellGotFocusEvent(sender, e);
            }
        }
        
        internal void RaiseOnCellLostFocus(object sender, _DSchedOCXEvents_CellLostFocusEvent e) {
            if ((this.CellLostFocusEvent != null)) {
                this.CellLostFocusEvent(sender, e);
            }
        }
        
        internal void RaiseOnCellRightDoubleClick(object sender, _DSchedOCXEvents_CellRightDoubleClickEvent e) {
            if ((this.CellRightDoubleClickEvent != null)) {
                this.CellRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnCellRightSingleClick(object sender, _DSchedOCXEvents_CellRightSingleClickEvent e) {
            if ((this.CellRightSingleClickEvent != null)) {
                this.CellRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnCellSingleClick(object sender, _DSchedOCXEvents_CellSingleClickEvent e) {
            if ((this.CellSingleClickEvent != null)) {
                this.CellSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument holds the new mode as a short displayMode; this file gives no meaning to
        /// its values.
        /// </summary>
        internal void RaiseOnDisplayModeChanged(object sender, _DSchedOCXEvents_DisplayModeChangedEvent e) {
            if ((this.DisplayModeChangedEvent != null)) {
                this.DisplayModeChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries one short headerHeight.
        /// </summary>
        internal void RaiseOnHeaderHeightChanged(object sender, _DSchedOCXEvents_HeaderHeightChangedEvent e) {
            if ((this.HeaderHeightChangedEvent != null)) {
                this.HeaderHeightChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries one short insertMode.
        /// </summary>
        internal void RaiseOnInsertModeChanged(object sender, _DSchedOCXEvents_InsertModeChangedEvent e) {
            if ((this.InsertModeChangedEvent != null)) {
                this.InsertModeChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The legend click arguments hold one short selection.
        /// </summary>
        internal void RaiseOnLegendDoubleClick(object sender, _DSchedOCXEvents_LegendDoubleClickEvent e) {
            if ((this.LegendDoubleClickEvent != null)) {
                this.LegendDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnLegendSingleClick(object sender, _DSchedOCXEvents_LegendSingleClickEvent e) {
            if ((this.LegendSingleClickEvent != null)) {
                this.LegendSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries one short legendSize.
        /// </summary>
        internal void RaiseOnLegendSizeChanged(object sender, _DSchedOCXEvents_LegendSizeChangedEvent e) {
            if ((this.LegendSizeChangedEvent != null)) {
                this.LegendSizeChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument holds one short resource.
        /// </summary>
        internal void RaiseOnResChanged(object sender, _DSchedOCXEvents_ResChangedEvent e) {
            if ((this.ResChangedEvent != null)) {
                this.ResChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument pairs the resized col with its new colWidth, both short.
        /// </summary>
        internal void RaiseOnResColResized(object sender, _DSchedOCXEvents_ResColResizedEvent e) {
            if ((this.ResColResizedEvent != null)) {
                this.ResColResizedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The res header arguments hold only a short col, unlike the cell arguments, which carry
        /// both row and col.
        /// </summary>
        internal void RaiseOnResHdrDoubleClick(object sender, _DSchedOCXEvents_ResHdrDoubleClickEvent e) {
            if ((this.ResHdrDoubleClickEvent != null)) {
                this.ResHdrDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnResHdrRightDoubleClick(object sender, _DSchedOCXEvents_ResHdrRightDoubleClickEvent e) {
            if ((this.ResHdrRightDoubleClickEvent != null)) {
                this.ResHdrRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnResHdrRightSingleClick(object sender, _DSchedOCXEvents_ResHdrRightSingleClickEvent e) {
            if ((this.ResHdrRightSingleClickEvent != null)) {
                this.ResHdrRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnResHdrSingleClick(object sender, _DSchedOCXEvents_ResHdrSingleClickEvent e) {
            if ((this.ResHdrSingleClickEvent != null)) {
                this.ResHdrSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument pairs a short row with its short height.
        /// </summary>
        internal void RaiseOnResHeightChanged(object sender, _DSchedOCXEvents_ResHeightChangedEvent e) {
            if ((this.ResHeightChangedEvent != null)) {
                this.ResHeightChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Here the first argument field is a short row, where the TS1 and TS0 scroll-past
        /// arguments carry a dateTime string; scrollType is short in both.
        /// </summary>
        internal void RaiseOnResScrollPastBeg(object sender, _DSchedOCXEvents_ResScrollPastBegEvent e) {
            if ((this.ResScrollPastBegEvent != null)) {
                this.ResScrollPastBegEvent(sender, e);
            }
        }
        
        internal void RaiseOnResScrollPastEnd(object sender, _DSchedOCXEvents_ResScrollPastEndEvent e) {
            if ((this.ResScrollPastEndEvent != null)) {
                this.ResScrollPastEndEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument has row, direction and scrollType, the same pattern as the date-time view
        /// change argument but with a row in place of dateTime.
        /// </summary>
        internal void RaiseOnResViewChanged(object sender, _DSchedOCXEvents_ResViewChangedEvent e) {
            if ((this.ResViewChangedEvent != null)) {
                this.ResViewChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries one short resWidth.
        /// </summary>
        internal void RaiseOnResWidthChanged(object sender, _DSchedOCXEvents_ResWidthChangedEvent e) {
            if ((this.ResWidthChangedEvent != null)) {
                this.ResWidthChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument holds a dateTime string with short x and y, narrower than the int x and y
        /// of the mouse arguments, so those coordinates stay within -32768 to 32767.
        /// </summary>
        internal void RaiseOnSchedBackDoubleClick(object sender, _DSchedOCXEvents_SchedBackDoubleClickEvent e) {
            if ((this.SchedBackDoubleClickEvent != null)) {
                this.SchedBackDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnSchedBackRightDoubleClick(object sender, _DSchedOCXEvents_SchedBackRightDoubleClickEvent e) {
            if ((this.SchedBackRightDoubleClickEvent != null)) {
                this.SchedBackRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnSchedBackRightSingleClick(object sender, _DSchedOCXEvents_SchedBackRightSingleClickEvent e) {
            if ((this.SchedBackRightSingleClickEvent != null)) {
                this.SchedBackRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnSchedBackSingleClick(object sender, _DSchedOCXEvents_SchedBackSingleClickEvent e) {
            if ((this.SchedBackSingleClickEvent != null)) {
                this.SchedBackSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument holds timeBlock first and dateTime second, the reverse of the TS arguments,
        /// which put dateTime first.
        /// </summary>
        internal void RaiseOnTBBegChanged(object sender, _DSchedOCXEvents_TBBegChangedEvent e) {
            if ((this.TBBegChangedEvent != null)) {
                this.TBBegChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument pairs the timeBlock with a short changeType.
        /// </summary>
        internal void RaiseOnTBChangeBegin(object sender, _DSchedOCXEvents_TBChangeBeginEvent e) {
            if ((this.TBChangeBeginEvent != null)) {
                this.TBChangeBeginEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries only the timeBlock.
        /// </summary>
        internal void RaiseOnTBChanged(object sender, _DSchedOCXEvents_TBChangedEvent e) {
            if ((this.TBChangedEvent != null)) {
                this.TBChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The argument carries the timeBlock and a duration string, not a numeric length, so a
        /// handler that wants arithmetic must parse it.
        /// </summary>
        internal void RaiseOnTBDurChanged(object sender, _DSchedOCXEvents_TBDurChangedEvent e) {
            if ((this.TBDurChangedEvent != null)) {
                this.TBDurChangedEvent(sender, e);
            }
        }
        
        internal void RaiseOnTBEndChanged(object sender, _DSchedOCXEvents_TBEndChangedEvent e) {
            if ((this.TBEndChangedEvent != null)) {
                this.TBEndChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Fires only the TBPullDownEvent field; the pull-down-end raiser below fires its own
        /// field.
        /// </summary>
        internal void RaiseOnTBPullDown(object sender, _DSchedOCXEvents_TBPullDownEvent e) {
            if ((this.TBPullDownEvent != null)) {
                this.TBPullDownEvent(sender, e);
            }
        }
        
        internal void RaiseOnTBPullDownEnd(object sender, _DSchedOCXEvents_TBPullDownEndEvent e) {
            if ((this.TBPullDownEndEvent != null)) {
                this.TBPullDownEndEvent(sender, e);
            }
        }
        
        /// <summary>
        /// The TS0 raisers fire delegate fields separate from the TS1 ones, so a handler attached
        /// to a TS1 event is never called by a TS0 raise.
        /// </summary>
        internal void RaiseOnTS0MajorDoubleClick(object sender, _DSchedOCXEvents_TS0MajorDoubleClickEvent e) {
            if ((this.TS0MajorDoubleClickEvent != null)) {
                this.TS0MajorDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0MajorRightDoubleClick(object sender, _DSchedOCXEvents_TS0MajorRightDoubleClickEvent e) {
            if ((this.TS0MajorRightDoubleClickEvent != null)) {
                this.TS0MajorRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0MajorRightSingleClick(object sender, _DSchedOCXEvents_TS0MajorRightSingleClickEvent e) {
            if ((this.TS0MajorRightSingleClickEvent != null)) {
                this.TS0MajorRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0MajorSingleClick(object sender, _DSchedOCXEvents_TS0MajorSingleClickEvent e) {
            if ((this.TS0MajorSingleClickEvent != null)) {
                this.TS0MajorSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// As with TS1, the Minor arguments carry tSMinor where the Major arguments carry tSMajor,
        /// each alongside dateTime.
        /// </summary>
        internal void RaiseOnTS0MinorDoubleClick(object sender, _DSchedOCXEvents_TS0MinorDoubleClickEvent e) {
            if ((this.TS0MinorDoubleClickEvent != null)) {
                this.TS0MinorDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0MinorRightDoubleClick(object sender, _DSchedOCXEvents_TS0MinorRightDoubleClickEvent e) {
            if ((this.TS0MinorRightDoubleClickEvent != null)) {
                this.TS0MinorRightDoubleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0MinorRightSingleClick(object sender, _DSchedOCXEvents_TS0MinorRightSingleClickEvent e) {
            if ((this.TS0MinorRightSingleClickEvent != null)) {
                this.TS0MinorRightSingleClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0MinorSingleClick(object sender, _DSchedOCXEvents_TS0MinorSingleClickEvent e) {
            if ((this.TS0MinorSingleClickEvent != null)) {
                this.TS0MinorSingleClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same field pair as the TS1 scroll-past argument, dateTime and scrollType, in a separate
        /// TS0 class.
        /// </summary>
        internal void RaiseOnTS0ScrollPastBeg(object sender, _DSchedOCXEvents_TS0ScrollPastBegEvent e) {
            if ((this.TS0ScrollPastBegEvent != null)) {
                this.TS0ScrollPastBegEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0ScrollPastEnd(object sender, _DSchedOCXEvents_TS0ScrollPastEndEvent e) {
            if ((this.TS0ScrollPastEndEvent != null)) {
                this.TS0ScrollPastEndEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Counterpart of the TS1 date-time view raiser, with dateTime, direction and scrollType.
        /// </summary>
        internal void RaiseOnTS0DateTimeViewChanged(object sender, _DSchedOCXEvents_TS0DateTimeViewChangedEvent e) {
            if ((this.TS0DateTimeViewChangedEvent != null)) {
                this.TS0DateTimeViewChangedEvent(sender, e);
            }
        }
        
        internal void RaiseOnTS0SizeChanged(object sender, _DSchedOCXEvents_TS0SizeChangedEvent e) {
            if ((this.TS0SizeChangedEvent != null)) {
                this.TS0SizeChangedEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Fires the TS1MajorDoubleClickEvent field.
        /// </summary>
        internal void RaiseOnTS1MajorDoubleClick(object sender, _DSchedOCXEvents_TS1MajorDoubleClickEvent e) {
            if ((this.TS1MajorDoubleClickEvent != null)) {
                this.TS1MajorDoubleClickEvent(sender, e);
            }
        }
    }
    
    /// <summary>
    /// Declares no base class, so it derives from object and not from EventArgs. Its fields stay
    /// writable after construction, and the constructor does no checks, so a null dateTime is
    /// stored as null.
    /// </summary>
    public class _DSchedOCXEvents_TS1MajorRightDoubleClickEvent {
        
        /// <summary>
        /// Held as a string, not a DateTime, so any parsing is left to the handler, and a parse
        /// fails if the text is not in a form the handler expects.
        /// </summary>
        public string dateTime;
        
        /// <summary>
        /// Short, so its range is -32768 to 32767.
        /// </summary>
        public short tSMajor;
        
        /// <summary>
        /// The two parameters differ in type, so passing them in the wrong order does not compile.
        /// </summary>
        public _DSchedOCXEvents_TS1MajorRightDoubleClickEvent(string dateTime, short tSMajor) {
            this.dateTime = dateTime;
            this.tSMajor = tSMajor;
        }
    }
    
    public class _DSchedOCXEvents_TS1MajorRightSingleClickEvent {
        
        public string dateTime;
        
        public short tSMajor;
        
        public _DSchedOCXEvents_TS1MajorRightSingleClickEvent(string dateTime, short tSMajor) {
            this.dateTime = dateTime;
            this.tSMajor = tSMajor;
        }
    }
    
    public class _DSchedOCXEvents_TS1MajorSingleClickEvent {
        
        public string dateTime;
        
        public short tSMajor;
        
        public _DSchedOCXEvents_TS1MajorSingleClickEvent(string dateTime, short tSMajor) {
            this.dateTime = dateTime;
            this.tSMajor = tSMajor;
        }
    }
    
    /// <summary>
    /// The Minor argument classes store tSMinor where the Major ones store tSMajor, so a handler
    /// must read the field that matches the event it handles.
    /// </summary>
    public class _DSchedOCXEvents_TS1MinorDoubleClickEvent {
        
        public string dateTime;
        
        public short tSMinor;
        
        public _DSchedOCXEvents_TS1MinorDoubleClickEvent(string dateTime, short tSMinor) {
            this.dateTime = dateTime;
            this.tSMinor = tSMinor;
        }
    }
    
    public class _DSchedOCXEvents_TS1MinorRightDoubleClickEvent {
        
        public string dateTime;
        
        public short tSMinor;
        
        public _DSchedOCXEvents_TS1MinorRightDoubleClickEvent(string dateTime, short tSMinor) {
            this.dateTime = dateTime;
            this.tSMinor = tSMinor;
        }
    }
    
    public class _DSchedOCXEvents_TS1MinorRightSingleClickEvent {
        
        public string dateTime;
        
        public short tSMinor;
        
        public _DSchedOCXEvents_TS1MinorRightSingleClickEvent(string dateTime, short tSMinor) {
            this.dateTime = dateTime;
            this.tSMinor = tSMinor;
        }
    }
    
    public class _DSchedOCXEvents_TS1MinorSingleClickEvent {
        
        public string dateTime;
        
        public short tSMinor;
        
        public _DSchedOCXEvents_TS1MinorSingleClickEvent(string dateTime, short tSMinor) {
            this.dateTime = dateTime;
            this.tSMinor = tSMinor;
        }
    }
    
    /// <summary>
    /// Both scroll-past argument classes hold the same dateTime and scrollType pair.
    /// </summary>
    public class _DSchedOCXEvents_TS1ScrollPastBegEvent {
        
        public string dateTime;
        
        public short scrollType;
        
        public _DSchedOCXEvents_TS1ScrollPastBegEvent(string dateTime, short scrollType) {
            this.dateTime = dateTime;
            this.scrollType = scrollType;
        }
    }
    
    public class _DSchedOCXEvents_TS1ScrollPastEndEvent {
        
        public string dateTime;
        
        public short scrollType;
        
        public _DSchedOCXEvents_TS1ScrollPastEndEvent(string dateTime, short scrollType) {
            this.dateTime = dateTime;
            this.scrollType = scrollType;
        }
    }
    
    /// <summary>
    /// direction and scrollType are both short, so swapping them in a call to this constructor
    /// still compiles: new(d, 1, 2) stores direction 1 and scrollType 2, whatever the caller meant.
    /// </summary>
    public class _DSchedOCXEvents_TS1DateTimeViewChangedEvent {
        
        public string dateTime;
        
        public short direction;
        
        public short scrollType;
        
        public _DSchedOCXEvents_TS1DateTimeViewChangedEvent(string dateTime, short direction, short scrollType) {
            this.dateTime = dateTime;
            this.direction = direction;
            this.scrollType = scrollType;
        }
    }
    
    /// <summary>
    /// One short field, so any value outside -32768 to 32767 cannot be represented here.
    /// </summary>
    public class _DSchedOCXEvents_TS1SizeChangedEvent {
        
        public short size;
        
        public _DSchedOCXEvents_TS1SizeChangedEvent(short size) {
            this.size = size;
        }
    }
    
    /// <summary>
    /// button and shift are both short, and x and y are both int, so a call that swaps either pair
    /// compiles and silently stores the values in the wrong fields.
    /// </summary>
    public class _DSchedOCXEvents_MouseDownEvent {
        
        public short button;
        
        public short shift;
        
        /// <summary>
        /// int, unlike the short x of the sched back arguments, so these mouse coordinates can
        /// exceed 32767.
        /// </summary>
        public int x;
        
        public int y;
        
        public _DSchedOCXEvents_MouseDownEvent(short button, short shift, int x, int y) {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    
    /// <summary>
    /// Same four fields as the mouse-down argument, in the same order.
    /// </summary>
    public class _DSchedOCXEvents_MouseMoveEvent {
        
        public short button;
        
        public short shift;
        
        public int x;
        
        public int y;
        
        public _DSchedOCXEvents_MouseMoveEvent(short button, short shift, int x, int y) {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    
    public class _DSchedOCXEvents_MouseUpEvent {
        
        public short button;
        
        public short shift;
        
        public int x;
        
        public int y;
        
        public _DSchedOCXEvents_MouseUpEvent(short button, short shift, int x, int y) {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    
    /// <summary>
    /// keyCode and shift are both short, so their constructor order must be kept by hand; the
    /// compiler cannot catch a swap.
    /// </summary>
    public class _DSchedOCXEvents_KeyDownEvent {
        
        public short keyCode;
        
        public short shift;
        
        public _DSchedOCXEvents_KeyDownEvent(short keyCode, short shift) {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    
    /// <summary>
    /// The only field is writable, which is what lets one handler change the value that later
    /// handlers and the caller read.
    /// </summary>
    public class _DSchedOCXEvents_KeyPressEvent {
        
        public short keyAscii;
        
        public _DSchedOCXEvents_KeyPressEvent(short keyAscii) {
            this.keyAscii = keyAscii;
        }
    }
    
    public class _DSchedOCXEvents_KeyUpEvent {
        
        public short keyCode;
        
        public short shift;
        
        public _DSchedOCXEvents_KeyUpEvent(short keyCode, short shift) {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    
    /// <summary>
    /// Every Bar argument class below has this same single short timeBlock field and nothing else.
    /// </summary>
    public class _DSchedOCXEvents_BarBegDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarBegDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarBegRightDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarBegRightDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarBegRightSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarBegRightSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarBegSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarBegSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarEndDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarEndDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarEndRightDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarEndRightDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarEndRightSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarEndRightSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarEndSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarEndSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarMidDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarMidDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarMidRightDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarMidRightDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarMidRightSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarMidRightSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarMidSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarMidSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarRightDoubleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarRightDoubleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarRightSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarRightSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    public class _DSchedOCXEvents_BarSingleClickEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_BarSingleClickEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    /// <summary>
    /// row and col are both short, so a swapped constructor call compiles and stores the column as
    /// the row.
    /// </summary>
    public class _DSchedOCXEvents_CellDoubleClickEvent {
        
        public short row;
        
        public short col;
        
        public _DSchedOCXEvents_CellDoubleClickEvent(short row, short col) {
            this.row = row;
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_CellGotFocusEvent {
        
        public short row;
        
        public short col;
        
        public _DSchedOCXEvents_CellGotFocusEvent(short row, short col) {
            this.row = row;
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_CellLostFocusEvent {
        
        public short row;
        
        public short col;
        
        public _DSchedOCXEvents_CellLostFocusEvent(short row, short col) {
            this.row = row;
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_CellRightDoubleClickEvent {
        
        public short row;
        
        public short col;
        
        public _DSchedOCXEvents_CellRightDoubleClickEvent(short row, short col) {
            this.row = row;
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_CellRightSingleClickEvent {
        
        public short row;
        
        public short col;
        
        public _DSchedOCXEvents_CellRightSingleClickEvent(short row, short col) {
            this.row = row;
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_CellSingleClickEvent {
        
        public short row;
        
        public short col;
        
        public _DSchedOCXEvents_CellSingleClickEvent(short row, short col) {
            this.row = row;
            this.col = col;
        }
    }
    
    /// <summary>
    /// Holds a raw short displayMode; no named values are defined for it in this file.
    /// </summary>
    public class _DSchedOCXEvents_DisplayModeChangedEvent {
        
        public short displayMode;
        
        public _DSchedOCXEvents_DisplayModeChangedEvent(short displayMode) {
            this.displayMode = displayMode;
        }
    }
    
    public class _DSchedOCXEvents_HeaderHeightChangedEvent {
        
        public short headerHeight;
        
        public _DSchedOCXEvents_HeaderHeightChangedEvent(short headerHeight) {
            this.headerHeight = headerHeight;
        }
    }
    
    public class _DSchedOCXEvents_InsertModeChangedEvent {
        
        public short insertMode;
        
        public _DSchedOCXEvents_InsertModeChangedEvent(short insertMode) {
            this.insertMode = insertMode;
        }
    }
    
    /// <summary>
    /// The legend single-click and double-click argument classes carry the same short selection
    /// field.
    /// </summary>
    public class _DSchedOCXEvents_LegendDoubleClickEvent {
        
        public short selection;
        
        public _DSchedOCXEvents_LegendDoubleClickEvent(short selection) {
            this.selection = selection;
        }
    }
    
    public class _DSchedOCXEvents_LegendSingleClickEvent {
        
        public short selection;
        
        public _DSchedOCXEvents_LegendSingleClickEvent(short selection) {
            this.selection = selection;
        }
    }
    
    public class _DSchedOCXEvents_LegendSizeChangedEvent {
        
        public short legendSize;
        
        public _DSchedOCXEvents_LegendSizeChangedEvent(short legendSize) {
            this.legendSize = legendSize;
        }
    }
    
    public class _DSchedOCXEvents_ResChangedEvent {
        
        public short resource;
        
        public _DSchedOCXEvents_ResChangedEvent(short resource) {
            this.resource = resource;
        }
    }
    
    /// <summary>
    /// col comes before colWidth; both are short, so their order is not checked by the compiler.
    /// </summary>
    public class _DSchedOCXEvents_ResColResizedEvent {
        
        public short col;
        
        public short colWidth;
        
        public _DSchedOCXEvents_ResColResizedEvent(short col, short colWidth) {
            this.col = col;
            this.colWidth = colWidth;
        }
    }
    
    /// <summary>
    /// Holds only the header column index, as a short.
    /// </summary>
    public class _DSchedOCXEvents_ResHdrDoubleClickEvent {
        
        public short col;
        
        public _DSchedOCXEvents_ResHdrDoubleClickEvent(short col) {
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_ResHdrRightDoubleClickEvent {
        
        public short col;
        
        public _DSchedOCXEvents_ResHdrRightDoubleClickEvent(short col) {
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_ResHdrRightSingleClickEvent {
        
        public short col;
        
        public _DSchedOCXEvents_ResHdrRightSingleClickEvent(short col) {
            this.col = col;
        }
    }
    
    public class _DSchedOCXEvents_ResHdrSingleClickEvent {
        
        public short col;
        
        public _DSchedOCXEvents_ResHdrSingleClickEvent(short col) {
            this.col = col;
        }
    }
    
    /// <summary>
    /// row comes first and height second, both short.
    /// </summary>
    public class _DSchedOCXEvents_ResHeightChangedEvent {
        
        public short row;
        
        public short height;
        
        public _DSchedOCXEvents_ResHeightChangedEvent(short row, short height) {
            this.row = row;
            this.height = height;
        }
    }
    
    /// <summary>
    /// Holds a short row and a short scrollType.
    /// </summary>
    public class _DSchedOCXEvents_ResScrollPastBegEvent {
        
        public short row;
        
        public short scrollType;
        
        public _DSchedOCXEvents_ResScrollPastBegEvent(short row, short scrollType) {
            this.row = row;
            this.scrollType = scrollType;
        }
    }
    
    public class _DSchedOCXEvents_ResScrollPastEndEvent {
        
        public short row;
        
        public short scrollType;
        
        public _DSchedOCXEvents_ResScrollPastEndEvent(short row, short scrollType) {
            this.row = row;
            this.scrollType = scrollType;
        }
    }
    
    /// <summary>
    /// Same three-short layout as the date-time view argument, except that row replaces dateTime,
    /// so row, direction and scrollType can all be swapped in a call without a compile error.
    /// </summary>
    public class _DSchedOCXEvents_ResViewChangedEvent {
        
        public short row;
        
        public short direction;
        
        public short scrollType;
        
        public _DSchedOCXEvents_ResViewChangedEvent(short row, short direction, short scrollType) {
            this.row = row;
            this.direction = direction;
            this.scrollType = scrollType;
        }
    }
    
    /// <summary>
    /// One short resWidth, set once by the constructor.
    /// </summary>
    public class _DSchedOCXEvents_ResWidthChangedEvent {
        
        public short resWidth;
        
        public _DSchedOCXEvents_ResWidthChangedEvent(short resWidth) {
            this.resWidth = resWidth;
        }
    }
    
    /// <summary>
    /// dateTime is a string, while x and y are short, narrower than the int coordinates of the
    /// mouse arguments.
    /// </summary>
    public class _DSchedOCXEvents_SchedBackDoubleClickEvent {
        
        public string dateTime;
        
        public short x;
        
        public short y;
        
        /// <summary>
        /// Because x and y share a type, a call that swaps them still compiles.
        /// </summary>
        public _DSchedOCXEvents_SchedBackDoubleClickEvent(string dateTime, short x, short y) {
            this.dateTime = dateTime;
            this.x = x;
            this.y = y;
        }
    }
    
    public class _DSchedOCXEvents_SchedBackRightDoubleClickEvent {
        
        public string dateTime;
        
        public short x;
        
        public short y;
        
        public _DSchedOCXEvents_SchedBackRightDoubleClickEvent(string dateTime, short x, short y) {
            this.dateTime = dateTime;
            this.x = x;
            this.y = y;
        }
    }
    
    public class _DSchedOCXEvents_SchedBackRightSingleClickEvent {
        
        public string dateTime;
        
        public short x;
        
        public short y;
        
        public _DSchedOCXEvents_SchedBackRightSingleClickEvent(string dateTime, short x, short y) {
            this.dateTime = dateTime;
            this.x = x;
            this.y = y;
        }
    }
    
    public class _DSchedOCXEvents_SchedBackSingleClickEvent {
        
        public string dateTime;
        
        public short x;
        
        public short y;
        
        public _DSchedOCXEvents_SchedBackSingleClickEvent(string dateTime, short x, short y) {
            this.dateTime = dateTime;
            this.x = x;
            this.y = y;
        }
    }
    
    /// <summary>
    /// The parameter order is timeBlock then dateTime; since the types differ, a call written in
    /// the TS-argument order of dateTime first does not compile.
    /// </summary>
    public class _DSchedOCXEvents_TBBegChangedEvent {
        
        public short timeBlock;
        
        public string dateTime;
        
        public _DSchedOCXEvents_TBBegChangedEvent(short timeBlock, string dateTime) {
            this.timeBlock = timeBlock;
            this.dateTime = dateTime;
        }
    }
    
    /// <summary>
    /// timeBlock and changeType are both short, so their order in a constructor call is not
    /// checked.
    /// </summary>
    public class _DSchedOCXEvents_TBChangeBeginEvent {
        
        public short timeBlock;
        
        public short changeType;
        
        public _DSchedOCXEvents_TBChangeBeginEvent(short timeBlock, short changeType) {
            this.timeBlock = timeBlock;
            this.changeType = changeType;
        }
    }
    
    /// <summary>
    /// Carries only the timeBlock index.
    /// </summary>
    public class _DSchedOCXEvents_TBChangedEvent {
        
        public short timeBlock;
        
        public _DSchedOCXEvents_TBChangedEvent(short timeBlock) {
            this.timeBlock = timeBlock;
        }
    }
    
    /// <summary>
    /// duration is kept as the text it was given, with no parsing or check, so an empty or null
    /// string reaches handlers unchanged.
    /// </summary>
    public class _DSchedOCXEvents_TBDurChangedEvent {
        
        public short timeBlock;
        
        public string duration;
        
        public _DSchedOCXEvents_TBDurChangedEvent(short timeBlock, string duration) {
            this.timeBlock = timeBlock;
            this.duration = duration;
        }
    }
}
#pragma warning restore 1591
