/*
 * Receives the events raised through the _DSchedOCXEvents interface and hands each one to a
 * managed delegate. Every event method checks its own delegate field. If a handler is set, it
 * calls it with the same arguments in the same order; if not, it returns without doing anything.
 * Arguments declared ref are passed to the handler by reference, so a handler that assigns to one
 * changes the value the raising code sees after the call returns. By-value arguments, such as
 * those of the mouse events, carry no changes back. The internal constructor clears the cookie
 * field and the delegate field of each method shown here, so no event reaches managed code until a
 * field is assigned.
 */
namespace SCHEDOCXLib
{
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed partial class _DSchedOCXEvents_SinkHelper : _DSchedOCXEvents
    {
        /// <summary>
        /// Forwards the event to the handler stored in its delegate field and does nothing else.
        /// The method returns void, so its only output is whatever the handler writes back into a
        /// and b.
        /// </summary>
        public void TS1MajorRightDoubleClick(ref string a, ref short b)
        {
            // A null field means no handler is attached: the call falls through and both ref
            // arguments go back to the caller exactly as they arrived.
            if (m_TS1MajorRightDoubleClickDelegate != null)
            {
                // Both arguments are passed on by reference, so the handler works on the caller's
                // own variables rather than on copies. If the field holds a combined delegate,
                // each handler runs in order and sees the values left by the one before it.
                m_TS1MajorRightDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Same forwarding shape as the double-click method above, here for the right single-click.
        /// The string and the short both reach the handler by reference.
        /// </summary>
        public void TS1MajorRightSingleClick(ref string a, ref short b)
        {
            if (m_TS1MajorRightSingleClickDelegate != null)
            {
                // An exception thrown by the handler is not caught here. It leaves this method and
                // reaches whatever raised the event.
                m_TS1MajorRightSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Passes the single-click event straight through. With no handler set, a and b are
        /// returned untouched.
        /// </summary>
        public void TS1MajorSingleClick(ref string a, ref short b)
        {
            if (m_TS1MajorSingleClickDelegate != null)
            {
                // Any value the handler assigns to a or b is the value the raiser reads once this
                // call returns.
                m_TS1MajorSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Forwards the minor double-click with the same string-then-short argument order as the
        /// major events.
        /// </summary>
        public void TS1MinorDoubleClick(ref string a, ref short b)
        {
            if (m_TS1MinorDoubleClickDelegate != null)
            {
                m_TS1MinorDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Same null-checked forwarding as the other time-scale click events; only the delegate
        /// field differs.
        /// </summary>
        public void TS1MinorRightDoubleClick(ref string a, ref short b)
        {
            if (m_TS1MinorRightDoubleClickDelegate != null)
            {
                m_TS1MinorRightDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Right single-click counterpart of the method above. A handler sees and may overwrite
        /// both arguments.
        /// </summary>
        public void TS1MinorRightSingleClick(ref string a, ref short b)
        {
            if (m_TS1MinorRightSingleClickDelegate != null)
            {
                m_TS1MinorRightSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Forwards the minor single-click. When no handler is set, the event is dropped silently
        /// rather than raising an error.
        /// </summary>
        public void TS1MinorSingleClick(ref string a, ref short b)
        {
            if (m_TS1MinorSingleClickDelegate != null)
            {
                m_TS1MinorSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Scroll event with the same string-and-short pair as the click events, both forwarded by
        /// reference.
        /// </summary>
        public void TS1ScrollPastBeg(ref string a, ref short b)
        {
            if (m_TS1ScrollPastBegDelegate != null)
            {
                m_TS1ScrollPastBegDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Mirrors TS1ScrollPastBeg for the other end. Only the delegate field read here differs.
        /// </summary>
        public void TS1ScrollPastEnd(ref string a, ref short b)
        {
            if (m_TS1ScrollPastEndDelegate != null)
            {
                m_TS1ScrollPastEndDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Three-argument variant. A string and two shorts, all by reference, reach the handler in
        /// the order they were received.
        /// </summary>
        public void TS1DateTimeViewChanged(ref string a, ref short b, ref short c)
        {
            if (m_TS1DateTimeViewChangedDelegate != null)
            {
                // All three values can be rewritten by the handler before control returns to the
                // raiser.
                m_TS1DateTimeViewChangedDelegate(ref a, ref b, ref c);
                return;
            }
        }

        /// <summary>
        /// Only a single short is forwarded here. A handler can overwrite it to change what the
        /// raiser sees.
        /// </summary>
        public void TS1SizeChanged(ref short a)
        {
            if (m_TS1SizeChangedDelegate != null)
            {
                m_TS1SizeChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Unlike the events above, all four arguments arrive by value. The handler gets copies,
        /// and nothing it assigns goes back to the caller.
        /// </summary>
        public void MouseDown(short a, short b, int c, int d)
        {
            if (m_MouseDownDelegate != null)
            {
                // The values pass straight through in their received order: two shorts, then two
                // ints.
                m_MouseDownDelegate(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// Same by-value forwarding as MouseDown. With no handler set, each call does only the null
        /// check.
        /// </summary>
        public void MouseMove(short a, short b, int c, int d)
        {
            if (m_MouseMoveDelegate != null)
            {
                m_MouseMoveDelegate(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// Completes the three by-value mouse events. A null field drops the event.
        /// </summary>
        public void MouseUp(short a, short b, int c, int d)
        {
            if (m_MouseUpDelegate != null)
            {
                m_MouseUpDelegate(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// Mixes passing modes: a is by reference and can be rewritten by the handler, while b is a
        /// copy whose changes are lost.
        /// </summary>
        public void KeyDown(ref short a, short b)
        {
            if (m_KeyDownDelegate != null)
            {
                m_KeyDownDelegate(ref a, b);
                return;
            }
        }

        /// <summary>
        /// Forwards one short by reference. The handler may replace its value before the raiser
        /// reads it back.
        /// </summary>
        public void KeyPress(ref short a)
        {
            if (m_KeyPressDelegate != null)
            {
                m_KeyPressDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Same split as KeyDown: only a carries a handler's changes back to the caller.
        /// </summary>
        public void KeyUp(ref short a, short b)
        {
            if (m_KeyUpDelegate != null)
            {
                m_KeyUpDelegate(ref a, b);
                return;
            }
        }

        /// <summary>
        /// Starts a run of bar events that each forward exactly one short by reference.
        /// </summary>
        public void BarBegDoubleClick(ref short a)
        {
            if (m_BarBegDoubleClickDelegate != null)
            {
                m_BarBegDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Right double-click counterpart of BarBegDoubleClick, with the same single ref argument.
        /// </summary>
        public void BarBegRightDoubleClick(ref short a)
        {
            if (m_BarBegRightDoubleClickDelegate != null)
            {
                m_BarBegRightDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Forwards the right single-click on the same one-argument pattern.
        /// </summary>
        public void BarBegRightSingleClick(ref short a)
        {
            if (m_BarBegRightSingleClickDelegate != null)
            {
                m_BarBegRightSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Single-click variant. A null field leaves a unchanged for the caller.
        /// </summary>
        public void BarBegSingleClick(ref short a)
        {
            if (m_BarBegSingleClickDelegate != null)
            {
                m_BarBegSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Forwards a bar double-click. The handler receives the caller's variable itself, not a
        /// copy.
        /// </summary>
        public void BarDoubleClick(ref short a)
        {
            if (m_BarDoubleClickDelegate != null)
            {
                m_BarDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// End-of-bar double-click, forwarded exactly like the beginning-of-bar version.
        /// </summary>
        public void BarEndDoubleClick(ref short a)
        {
            if (m_BarEndDoubleClickDelegate != null)
            {
                m_BarEndDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Right double-click on the bar end, forwarded through its own delegate field.
        /// </summary>
        public void BarEndRightDoubleClick(ref short a)
        {
            if (m_BarEndRightDoubleClickDelegate != null)
            {
                m_BarEndRightDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Right single-click on the bar end. With no handler attached, the call does nothing.
        /// </summary>
        public void BarEndRightSingleClick(ref short a)
        {
            if (m_BarEndRightSingleClickDelegate != null)
            {
                m_BarEndRightSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Single-click on the bar end, passing one short by reference.
        /// </summary>
        public void BarEndSingleClick(ref short a)
        {
            if (m_BarEndSingleClickDelegate != null)
            {
                m_BarEndSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Middle-of-bar double-click, following the same beginning/end/middle layout as the groups
        /// above.
        /// </summary>
        public void BarMidDoubleClick(ref short a)
        {
            if (m_BarMidDoubleClickDelegate != null)
            {
                m_BarMidDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Right double-click on the bar middle, forwarded unchanged.
        /// </summary>
        public void BarMidRightDoubleClick(ref short a)
        {
            if (m_BarMidRightDoubleClickDelegate != null)
            {
                m_BarMidRightDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Right single-click on the bar middle. A handler's write to a is seen by the raiser.
        /// </summary>
        public void BarMidRightSingleClick(ref short a)
        {
            if (m_BarMidRightSingleClickDelegate != null)
            {
                m_BarMidRightSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Single-click on the bar middle, completing that group.
        /// </summary>
        public void BarMidSingleClick(ref short a)
        {
            if (m_BarMidSingleClickDelegate != null)
            {
                m_BarMidSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Whole-bar right double-click, separate from the beginning, end and middle variants.
        /// </summary>
        public void BarRightDoubleClick(ref short a)
        {
            if (m_BarRightDoubleClickDelegate != null)
            {
                m_BarRightDoubleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Whole-bar right single-click, forwarded through its own field.
        /// </summary>
        public void BarRightSingleClick(ref short a)
        {
            if (m_BarRightSingleClickDelegate != null)
            {
                m_BarRightSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Whole-bar single-click. No handler means a is returned as received.
        /// </summary>
        public void BarSingleClick(ref short a)
        {
            if (m_BarSingleClickDelegate != null)
            {
                m_BarSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Starts the cell events, which forward two shorts by reference. The handler receives them
        /// in the order a, b.
        /// </summary>
        public void CellDoubleClick(ref short a, ref short b)
        {
            if (m_CellDoubleClickDelegate != null)
            {
                m_CellDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Focus-gained event with the same two-short signature as the cell clicks.
        /// </summary>
        public void CellGotFocus(ref short a, ref short b)
        {
            if (m_CellGotFocusDelegate != null)
            {
                m_CellGotFocusDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Focus-lost counterpart. Its handler field is independent of CellGotFocus, so either can
        /// be set alone.
        /// </summary>
        public void CellLostFocus(ref short a, ref short b)
        {
            if (m_CellLostFocusDelegate != null)
            {
                m_CellLostFocusDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Right double-click on a cell, forwarded with both shorts by reference.
        /// </summary>
        public void CellRightDoubleClick(ref short a, ref short b)
        {
            if (m_CellRightDoubleClickDelegate != null)
            {
                m_CellRightDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Right single-click on a cell.
        /// </summary>
        public void CellRightSingleClick(ref short a, ref short b)
        {
            if (m_CellRightSingleClickDelegate != null)
            {
                m_CellRightSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Single-click on a cell, completing the cell group.
        /// </summary>
        public void CellSingleClick(ref short a, ref short b)
        {
            if (m_CellSingleClickDelegate != null)
            {
                m_CellSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// One short by reference, like the bar events. A handler may rewrite it.
        /// </summary>
        public void DisplayModeChanged(ref short a)
        {
            if (m_DisplayModeChangedDelegate != null)
            {
                m_DisplayModeChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Forwards a single short by reference through its own delegate field.
        /// </summary>
        public void HeaderHeightChanged(ref short a)
        {
            if (m_HeaderHeightChangedDelegate != null)
            {
                m_HeaderHeightChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Same one-argument shape. A null field makes the event a no-op.
        /// </summary>
        public void InsertModeChanged(ref short a)
        {
            if (m_InsertModeChangedDelegate != null)
            {
                m_InsertModeChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Starts the legend events, each forwarding one short by reference.
        /// </summary>
        public void LegendDoubleClick(ref short a)
        {
            if (m_LegendDoubleClickDelegate != null)
            {
                m_LegendDoubleClickDelegate(ref a);
                return;
            }
        }

        public void LegendSingleClick(ref short a)
        {
            if (m_LegendSingleClickDelegate != null)
            {
                m_LegendSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Legend size event. It uses the same one-argument shape as the legend clicks, not the
        /// two-short cell shape.
        /// </summary>
        public void LegendSizeChanged(ref short a)
        {
            if (m_LegendSizeChangedDelegate != null)
            {
                m_LegendSizeChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Starts the events prefixed Res. This one passes a single short by reference.
        /// </summary>
        public void ResChanged(ref short a)
        {
            if (m_ResChangedDelegate != null)
            {
                m_ResChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Two shorts by reference, forwarded in their received order.
        /// </summary>
        public void ResColResized(ref short a, ref short b)
        {
            if (m_ResColResizedDelegate != null)
            {
                m_ResColResizedDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Header double-click with one short by reference.
        /// </summary>
        public void ResHdrDoubleClick(ref short a)
        {
            if (m_ResHdrDoubleClickDelegate != null)
            {
                m_ResHdrDoubleClickDelegate(ref a);
                return;
            }
        }

        public void ResHdrRightDoubleClick(ref short a)
        {
            if (m_ResHdrRightDoubleClickDelegate != null)
            {
                m_ResHdrRightDoubleClickDelegate(ref a);
                return;
            }
        }

        public void ResHdrRightSingleClick(ref short a)
        {
            if (m_ResHdrRightSingleClickDelegate != null)
            {
                m_ResHdrRightSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Header single-click, last of the four header click variants.
        /// </summary>
        public void ResHdrSingleClick(ref short a)
        {
            if (m_ResHdrSingleClickDelegate != null)
            {
                m_ResHdrSingleClickDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Two-short event. Both values can be rewritten by the handler.
        /// </summary>
        public void ResHeightChanged(ref short a, ref short b)
        {
            if (m_ResHeightChangedDelegate != null)
            {
                m_ResHeightChangedDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Scroll event whose signature is two shorts, unlike the time-scale scroll events, which
        /// take a string and a short.
        /// </summary>
        public void ResScrollPastBeg(ref short a, ref short b)
        {
            if (m_ResScrollPastBegDelegate != null)
            {
                m_ResScrollPastBegDelegate(ref a, ref b);
                return;
            }
        }

        public void ResScrollPastEnd(ref short a, ref short b)
        {
            if (m_ResScrollPastEndDelegate != null)
            {
                m_ResScrollPastEndDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Three shorts by reference, forwarded as a, b, c.
        /// </summary>
        public void ResViewChanged(ref short a, ref short b, ref short c)
        {
            if (m_ResViewChangedDelegate != null)
            {
                m_ResViewChangedDelegate(ref a, ref b, ref c);
                return;
            }
        }

        /// <summary>
        /// Single-short event, returned unchanged when no handler is attached.
        /// </summary>
        public void ResWidthChanged(ref short a)
        {
            if (m_ResWidthChangedDelegate != null)
            {
                m_ResWidthChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Starts the background events: a string and two shorts, all forwarded by reference in
        /// that order.
        /// </summary>
        public void SchedBackDoubleClick(ref string a, ref short b, ref short c)
        {
            if (m_SchedBackDoubleClickDelegate != null)
            {
                m_SchedBackDoubleClickDelegate(ref a, ref b, ref c);
                return;
            }
        }

        /// <summary>
        /// Right double-click on the background, forwarded like SchedBackDoubleClick.
        /// </summary>
        public void SchedBackRightDoubleClick(ref string a, ref short b, ref short c)
        {
            if (m_SchedBackRightDoubleClickDelegate != null)
            {
                m_SchedBackRightDoubleClickDelegate(ref a, ref b, ref c);
                return;
            }
        }

        public void SchedBackRightSingleClick(ref string a, ref short b, ref short c)
        {
            if (m_SchedBackRightSingleClickDelegate != null)
            {
                m_SchedBackRightSingleClickDelegate(ref a, ref b, ref c);
                return;
            }
        }

        /// <summary>
        /// Single-click on the background, completing that group.
        /// </summary>
        public void SchedBackSingleClick(ref string a, ref short b, ref short c)
        {
            if (m_SchedBackSingleClickDelegate != null)
            {
                m_SchedBackSingleClickDelegate(ref a, ref b, ref c);
                return;
            }
        }

        /// <summary>
        /// The argument order differs from the time-scale events: the short comes first and the
        /// string second, and the delegate is called in that same order.
        /// </summary>
        public void TBBegChanged(ref short a, ref string b)
        {
            if (m_TBBegChangedDelegate != null)
            {
                // A handler that assigns a new string to b changes the string the raiser sees
                // after the call.
                m_TBBegChangedDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Two shorts by reference, unlike the short-then-string signatures of the neighbouring
        /// events prefixed TB.
        /// </summary>
        public void TBChangeBegin(ref short a, ref short b)
        {
            if (m_TBChangeBeginDelegate != null)
            {
                m_TBChangeBeginDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Single short by reference.
        /// </summary>
        public void TBChanged(ref short a)
        {
            if (m_TBChangedDelegate != null)
            {
                m_TBChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Short-then-string pair, forwarded in the same order as TBBegChanged.
        /// </summary>
        public void TBDurChanged(ref short a, ref string b)
        {
            if (m_TBDurChangedDelegate != null)
            {
                m_TBDurChangedDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Same short-then-string forwarding for the end value.
        /// </summary>
        public void TBEndChanged(ref short a, ref string b)
        {
            if (m_TBEndChangedDelegate != null)
            {
                m_TBEndChangedDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Two shorts by reference. The one-argument TBPullDownEnd below has its own separate
        /// handler.
        /// </summary>
        public void TBPullDown(ref short a, ref short b)
        {
            if (m_TBPullDownDelegate != null)
            {
                m_TBPullDownDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Single short by reference. A null field drops the event.
        /// </summary>
        public void TBPullDownEnd(ref short a)
        {
            if (m_TBPullDownEndDelegate != null)
            {
                m_TBPullDownEndDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Starts the events prefixed TS0, which mirror the TS1 events above in signature and in
        /// forwarding.
        /// </summary>
        public void TS0MajorDoubleClick(ref string a, ref short b)
        {
            if (m_TS0MajorDoubleClickDelegate != null)
            {
                m_TS0MajorDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Right double-click, forwarded exactly like its TS1 counterpart.
        /// </summary>
        public void TS0MajorRightDoubleClick(ref string a, ref short b)
        {
            if (m_TS0MajorRightDoubleClickDelegate != null)
            {
                m_TS0MajorRightDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        public void TS0MajorRightSingleClick(ref string a, ref short b)
        {
            if (m_TS0MajorRightSingleClickDelegate != null)
            {
                m_TS0MajorRightSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Single-click. When no handler is set, a and b return unchanged.
        /// </summary>
        public void TS0MajorSingleClick(ref string a, ref short b)
        {
            if (m_TS0MajorSingleClickDelegate != null)
            {
                m_TS0MajorSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Minor double-click, with string and short by reference.
        /// </summary>
        public void TS0MinorDoubleClick(ref string a, ref short b)
        {
            if (m_TS0MinorDoubleClickDelegate != null)
            {
                m_TS0MinorDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        public void TS0MinorRightDoubleClick(ref string a, ref short b)
        {
            if (m_TS0MinorRightDoubleClickDelegate != null)
            {
                m_TS0MinorRightDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        public void TS0MinorRightSingleClick(ref string a, ref short b)
        {
            if (m_TS0MinorRightSingleClickDelegate != null)
            {
                m_TS0MinorRightSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Minor single-click. The handler's assignments flow back to the raiser.
        /// </summary>
        public void TS0MinorSingleClick(ref string a, ref short b)
        {
            if (m_TS0MinorSingleClickDelegate != null)
            {
                m_TS0MinorSingleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Scroll event with a string and a short, matching TS1ScrollPastBeg.
        /// </summary>
        public void TS0ScrollPastBeg(ref string a, ref short b)
        {
            if (m_TS0ScrollPastBegDelegate != null)
            {
                m_TS0ScrollPastBegDelegate(ref a, ref b);
                return;
            }
        }

        public void TS0ScrollPastEnd(ref string a, ref short b)
        {
            if (m_TS0ScrollPastEndDelegate != null)
            {
                m_TS0ScrollPastEndDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Three-argument view event: a string and two shorts, all by reference.
        /// </summary>
        public void TS0DateTimeViewChanged(ref string a, ref short b, ref short c)
        {
            if (m_TS0DateTimeViewChangedDelegate != null)
            {
                m_TS0DateTimeViewChangedDelegate(ref a, ref b, ref c);
                return;
            }
        }

        /// <summary>
        /// Single short by reference, matching TS1SizeChanged.
        /// </summary>
        public void TS0SizeChanged(ref short a)
        {
            if (m_TS0SizeChangedDelegate != null)
            {
                m_TS0SizeChangedDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// TS1MajorDoubleClick is the one TS1 method placed after the TS0 group. Its forwarding
        /// matches the other TS1 string-and-short events.
        /// </summary>
        public void TS1MajorDoubleClick(ref string a, ref short b)
        {
            if (m_TS1MajorDoubleClickDelegate != null)
            {
                m_TS1MajorDoubleClickDelegate(ref a, ref b);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create the helper. A new instance forwards
        /// nothing until one of its delegate fields is assigned.
        /// </summary>
        internal _DSchedOCXEvents_SinkHelper()
        {
            // Each field gets an explicit starting value here, the same value the runtime would
            // give by default: zero for the cookie and null for each delegate.
            this.m_dwCookie = 0;
            // With these nulls in place, every forwarding method above takes its no-handler path,
            // so events are dropped until a handler is stored.
            this.m_TS1MajorRightDoubleClickDelegate = null;
            this.m_TS1MajorRightSingleClickDelegate = null;
            this.m_TS1MajorSingleClickDelegate = null;
            this.m_TS1MinorDoubleClickDelegate = null;
            this.m_TS1MinorRightDoubleClickDelegate = null;
            this.m_TS1MinorRightSingleClickDelegate = null;
            this.m_TS1MinorSingleClickDelegate = null;
            this.m_TS1ScrollPastBegDelegate = null;
            this.m_TS1ScrollPastEndDelegate = null;
            this.m_TS1DateTimeViewChangedDelegate = null;
            this.m_TS1SizeChangedDelegate = null;
            this.m_MouseDownDelegate = null;
            this.m_MouseMoveDelegate = null;
            this.m_MouseUpDelegate = null;
            this.m_KeyDownDelegate = null;
            this.m_KeyPressDelegate = null;
            this.m_KeyUpDelegate = null;
            this.m_BarBegDoubleClickDelegate = null;
            this.m_BarBegRightDoubleClickDelegate = null;
            this.m_BarBegRightSingleClickDelegate = null;
            this.m_BarBegSingleClickDelegate = null;
            this.m_BarDoubleClickDelegate = null;
            this.m_BarEndDoubleClickDelegate = null;
            this.m_BarEndRightDoubleClickDelegate = null;
            this.m_BarEndRightSingleClickDelegate = null;
            this.m_BarEndSingleClickDelegate = null;
            this.m_BarMidDoubleClickDelegate = null;
            this.m_BarMidRightDoubleClickDelegate = null;
            this.m_BarMidRightSingleClickDelegate = null;
            this.m_BarMidSingleClickDelegate = null;
            this.m_BarRightDoubleClickDelegate = null;
            this.m_BarRightSingleClickDelegate = null;
            this.m_BarSingleClickDelegate = null;
            // Cell handlers are reset in the same order their methods are declared above, which
            // makes a missing entry easier to spot.
            this.m_CellDoubleClickDelegate = null;
            this.m_CellGotFocusDelegate = null;
            this.m_CellLostFocusDelegate = null;
            this.m_CellRightDoubleClickDelegate = null;
            this.m_CellRightSingleClickDelegate = null;
            this.m_CellSingleClickDelegate = null;
            this.m_DisplayModeChangedDelegate = null;
            this.m_HeaderHeightChangedDelegate = null;
            this.m_InsertModeChangedDelegate = null;
            this.m_LegendDoubleClickDelegate = null;
            this.m_LegendSingleClickDelegate = null;
            this.m_LegendSizeChangedDelegate = null;
            this.m_ResChangedDelegate = null;
            this.m_ResColResizedDelegate = null;
            this.m_ResHdrDoubleClickDelegate = null;
            this.m_ResHdrRightDoubleClickDelegate = null;
            this.m_ResHdrRightSingleClickDelegate = null;
            this.m_ResHdrSingleClickDelegate = null;
            this.m_ResHeightChangedDelegate = null;
            this.m_ResScrollPastBegDelegate = null;
            this.m_ResScrollPastEndDelegate = null;
            this.m_ResViewChangedDelegate = null;
            this.m_ResWidthChangedDelegate = null;
            this.m_SchedBackDoubleClickDelegate = null;
            this.m_SchedBackRightDoubleClickDelegate = null;
            this.m_SchedBackRightSingleClickDelegate = null;
            this.m_SchedBackSingleClickDelegate = null;
            this.m_TBBegChangedDelegate = null;
            this.m_TBChangeBeginDelegate = null;
            this.m_TBChangedDelegate = null;
            this.m_TBDurChangedDelegate = null;
            this.m_TBEndChangedDelegate = null;
            this.m_TBPullDownDelegate = null;
            this.m_TBPullDownEndDelegate = null;
            // The TS0 handler fields follow in declaration order, mirroring the TS1 resets at the
            // top of this list.
            this.m_TS0MajorDoubleClickDelegate = null;
            this.m_TS0MajorRightDoubleClickDelegate = null;
            this.m_TS0MajorRightSingleClickDelegate = null;
            this.m_TS0MajorSingleClickDelegate = null;
            this.m_TS0MinorDoubleClickDelegate = null;
            this.m_TS0MinorRightDoubleClickDelegate = null;
            this.m_TS0MinorRightSingleClickDelegate = null;
            this.m_TS0MinorSingleClickDelegate = null;
            this.m_TS0ScrollPastBegDelegate = null;
            this.m_TS0ScrollPastEndDelegate = null;
            this.m_TS0DateTimeViewChangedDelegate = null;
            this.m_TS0SizeChangedDelegate = null;
            // Adding an event to this helper means adding both a forwarding method and a null
            // reset here, keeping the constructor in step with the fields.
            this.m_TS1MajorDoubleClickDelegate = null;
        }
    }
}
