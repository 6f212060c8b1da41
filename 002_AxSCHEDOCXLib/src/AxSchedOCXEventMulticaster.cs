/*
 * Forwards events that arrive through the COM interface _DSchedOCXEvents to an AxSchedOCX wrapper,
 * where they surface as .NET events. Each interface method builds a new event object from its
 * arguments. It passes that object, with the parent as sender, to the parent's matching RaiseOn
 * method. Then it writes back every ref parameter from the value the event object holds
 * afterwards, so the caller of the interface method sees the final values. The parent reference,
 * set once in the constructor, is the only state the methods share. No method keeps data between
 * calls, so the calls can arrive in any order.
 */
using System.Drawing.Design;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AxHost = System.Windows.Forms.AxHost;
using Microsoft.Win32;
namespace AxSCHEDOCXLib
{
    /// <summary>
    /// ClassInterfaceType.None stops COM interop from generating a class interface. COM callers
    /// therefore reach an instance only through the interfaces it implements, here
    /// _DSchedOCXEvents, whose methods are the public virtual methods below.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxSchedOCXEventMulticaster
        : SCHEDOCXLib._DSchedOCXEvents
    {
        /// <summary>
        /// Every forwarding method calls a RaiseOn method on this object and also passes it as the
        /// sender argument. Handlers therefore see the wrapper control as the source of the event,
        /// not this class.
        /// </summary>
        private AxSchedOCX parent;
        /// <summary>
        /// The constructor stores the parent reference as given and does not check it. If parent is
        /// null, the event object is still built, but the RaiseOn call in any handler method then
        /// throws NullReferenceException before any ref parameter is written back.
        /// </summary>
        public AxSchedOCXEventMulticaster(AxSchedOCX parent)
        {
            this.parent = parent;
        }
        /// <summary>
        /// Shows the pattern all methods with ref parameters follow: copy the arguments into a new
        /// event object, raise, and copy the fields back. The methods are virtual, so a subclass
        /// can override any one of them; an override that does not call the base method never
        /// reaches the parent for that event.
        /// </summary>
        public virtual void TS1MajorRightDoubleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS1MajorRightDoubleClickEvent e =
                new _DSchedOCXEvents_TS1MajorRightDoubleClickEvent(dateTime, tSMajor);
            // The RaiseOn call runs before the write-back lines, and that order matters. If the
            // copies were moved above this call, anything a handler stored in the event object
            // would be dropped and the caller would only get its own input back.
            parent.RaiseOnTS1MajorRightDoubleClick(parent, e);
            // Assigning to a ref parameter changes the caller's variable. For example, if the
            // caller passed tSMajor = 2 and e.tSMajor reads 5 after the raise call, the caller's
            // tSMajor is 5 when this method returns. The string is assigned back as is, with no
            // validation here.
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
        /// <summary>
        /// Same pattern as the right double-click variant above: both dateTime and tSMajor are ref,
        /// and both are written back after the parent raises the event.
        /// </summary>
        public virtual void TS1MajorRightSingleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS1MajorRightSingleClickEvent e =
                new _DSchedOCXEvents_TS1MajorRightSingleClickEvent(dateTime, tSMajor);
            parent.RaiseOnTS1MajorRightSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
        /// <summary>
        /// The event object is local to this call and is created new each time. Two calls in a row
        /// do not share an event object, so values from one call cannot leak into the next.
        /// </summary>
        public virtual void TS1MajorSingleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS1MajorSingleClickEvent e =
                new _DSchedOCXEvents_TS1MajorSingleClickEvent(dateTime, tSMajor);
            parent.RaiseOnTS1MajorSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
        /// <summary>
        /// The minor-scale methods mirror the major ones, with tSMinor taking the place of tSMajor.
        /// The field read back is e.tSMinor, matching the parameter name one for one.
        /// </summary>
        public virtual void TS1MinorDoubleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS1MinorDoubleClickEvent e =
                new _DSchedOCXEvents_TS1MinorDoubleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS1MinorDoubleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        public virtual void TS1MinorRightDoubleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS1MinorRightDoubleClickEvent e =
                new _DSchedOCXEvents_TS1MinorRightDoubleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS1MinorRightDoubleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        /// <summary>
        /// The right single-click variant for the minor scale. Like the other TS1 minor methods, it
        /// returns both dateTime and tSMinor to the caller.
        /// </summary>
        public virtual void TS1MinorRightSingleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS1MinorRightSingleClickEvent e =
                new _DSchedOCXEvents_TS1MinorRightSingleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS1MinorRightSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        public virtual void TS1MinorSingleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS1MinorSingleClickEvent e =
                new _DSchedOCXEvents_TS1MinorSingleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS1MinorSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        /// <summary>
        /// scrollType is a ref short, so it flows both ways like dateTime. Its value after the
        /// handlers run is what the caller gets back; this code does not interpret or check the
        /// number.
        /// </summary>
        public virtual void TS1ScrollPastBeg(ref string dateTime, ref short scrollType)
        {
            _DSchedOCXEvents_TS1ScrollPastBegEvent e =
                new _DSchedOCXEvents_TS1ScrollPastBegEvent(dateTime, scrollType);
            parent.RaiseOnTS1ScrollPastBeg(parent, e);
            dateTime = e.dateTime;
            scrollType = e.scrollType;
        }
        /// <summary>
        /// Same as TS1ScrollPastBeg except for which parent method is invoked. The two event object
        /// types are separate, so handlers for one never receive the other's object.
        /// </summary>
        public virtual void TS1ScrollPastEnd(ref string dateTime, ref short scrollType)
        {
            _DSchedOCXEvents_TS1ScrollPastEndEvent e =
                new _DSchedOCXEvents_TS1ScrollPastEndEvent(dateTime, scrollType);
            parent.RaiseOnTS1ScrollPastEnd(parent, e);
            dateTime = e.dateTime;
            scrollType = e.scrollType;
        }
        /// <summary>
        /// This method carries three ref parameters and writes all three back in the same order the
        /// constructor received them. For example, with direction = 1 and scrollType = 0 on entry,
        /// the caller ends with whatever e.direction and e.scrollType hold after the raise call.
        /// </summary>
        public virtual void TS1DateTimeViewChanged(ref string dateTime, ref short direction, ref short scrollType)
        {
            _DSchedOCXEvents_TS1DateTimeViewChangedEvent e =
                new _DSchedOCXEvents_TS1DateTimeViewChangedEvent(dateTime, direction, scrollType);
            parent.RaiseOnTS1DateTimeViewChanged(parent, e);
            dateTime = e.dateTime;
            direction = e.direction;
            scrollType = e.scrollType;
        }
        /// <summary>
        /// A single ref value is wrapped, raised and returned. Leaving size untouched in a handler
        /// makes the write-back assign the same number, so the caller sees no change.
        /// </summary>
        public virtual void TS1SizeChanged(ref short size)
        {
            _DSchedOCXEvents_TS1SizeChangedEvent e =
                new _DSchedOCXEvents_TS1SizeChangedEvent(size);
            parent.RaiseOnTS1SizeChanged(parent, e);
            size = e.size;
        }
        /// <summary>
        /// All four arguments are passed by value, so this method writes nothing back. Any change a
        /// handler makes to the event object stays in .NET and never reaches the caller. The parent
        /// method here ends in Event, unlike the scheduling-specific raise methods.
        /// </summary>
        public virtual void MouseDown(short button, short shift, int x, int y)
        {
            _DSchedOCXEvents_MouseDownEvent e =
                new _DSchedOCXEvents_MouseDownEvent(button, shift, x, y);
            parent.RaiseOnMouseDownEvent(parent, e);
        }
        /// <summary>
        /// Same by-value shape as MouseDown. Nothing is returned, and only the parent method
        /// invoked differs.
        /// </summary>
        public virtual void MouseMove(short button, short shift, int x, int y)
        {
            _DSchedOCXEvents_MouseMoveEvent e =
                new _DSchedOCXEvents_MouseMoveEvent(button, shift, x, y);
            parent.RaiseOnMouseMoveEvent(parent, e);
        }
        /// <summary>
        /// Completes the three mouse forwards, each of which raises through a RaiseOn...Event
        /// method. None of them returns anything to the caller.
        /// </summary>
        public virtual void MouseUp(short button, short shift, int x, int y)
        {
            _DSchedOCXEvents_MouseUpEvent e =
                new _DSchedOCXEvents_MouseUpEvent(button, shift, x, y);
            parent.RaiseOnMouseUpEvent(parent, e);
        }
        /// <summary>
        /// Only keyCode is ref; shift is passed by value and is not copied back. For example, if
        /// e.keyCode reads 0 after the raise call, the caller's keyCode becomes 0, while its shift
        /// value stays exactly as it passed it.
        /// </summary>
        public virtual void KeyDown(ref short keyCode, short shift)
        {
            _DSchedOCXEvents_KeyDownEvent e =
                new _DSchedOCXEvents_KeyDownEvent(keyCode, shift);
            parent.RaiseOnKeyDownEvent(parent, e);
            keyCode = e.keyCode;
        }
        /// <summary>
        /// The one ref value, keyAscii, is returned after the handlers run. A handler can hand a
        /// different value back to the caller through e.keyAscii.
        /// </summary>
        public virtual void KeyPress(ref short keyAscii)
        {
            _DSchedOCXEvents_KeyPressEvent e =
                new _DSchedOCXEvents_KeyPressEvent(keyAscii);
            parent.RaiseOnKeyPressEvent(parent, e);
            keyAscii = e.keyAscii;
        }
        /// <summary>
        /// Mirrors KeyDown: keyCode is returned and shift is input only, so the caller's shift
        /// cannot change through this call.
        /// </summary>
        public virtual void KeyUp(ref short keyCode, short shift)
        {
            _DSchedOCXEvents_KeyUpEvent e =
                new _DSchedOCXEvents_KeyUpEvent(keyCode, shift);
            parent.RaiseOnKeyUpEvent(parent, e);
            keyCode = e.keyCode;
        }
        /// <summary>
        /// The Bar methods all take a single ref timeBlock and differ only in the event type built
        /// and the parent method called. The value returned is e.timeBlock after the raise call.
        /// </summary>
        public virtual void BarBegDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarBegDoubleClickEvent e =
                new _DSchedOCXEvents_BarBegDoubleClickEvent(timeBlock);
            parent.RaiseOnBarBegDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarBegRightDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarBegRightDoubleClickEvent e =
                new _DSchedOCXEvents_BarBegRightDoubleClickEvent(timeBlock);
            parent.RaiseOnBarBegRightDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarBegRightSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarBegRightSingleClickEvent e =
                new _DSchedOCXEvents_BarBegRightSingleClickEvent(timeBlock);
            parent.RaiseOnBarBegRightSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarBegSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarBegSingleClickEvent e =
                new _DSchedOCXEvents_BarBegSingleClickEvent(timeBlock);
            parent.RaiseOnBarBegSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        /// <summary>
        /// There is no range or sign check on timeBlock here. Whatever short the caller supplies,
        /// negative values included, goes into the event object, and the value read back goes to
        /// the caller unchanged.
        /// </summary>
        public virtual void BarDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarDoubleClickEvent e =
                new _DSchedOCXEvents_BarDoubleClickEvent(timeBlock);
            parent.RaiseOnBarDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarEndDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarEndDoubleClickEvent e =
                new _DSchedOCXEvents_BarEndDoubleClickEvent(timeBlock);
            parent.RaiseOnBarEndDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarEndRightDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarEndRightDoubleClickEvent e =
                new _DSchedOCXEvents_BarEndRightDoubleClickEvent(timeBlock);
            parent.RaiseOnBarEndRightDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarEndRightSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarEndRightSingleClickEvent e =
                new _DSchedOCXEvents_BarEndRightSingleClickEvent(timeBlock);
            parent.RaiseOnBarEndRightSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarEndSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarEndSingleClickEvent e =
                new _DSchedOCXEvents_BarEndSingleClickEvent(timeBlock);
            parent.RaiseOnBarEndSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        /// <summary>
        /// The Mid variants follow the same single-value shape as the Beg and End ones above. Each
        /// pairs one event class with one parent raise method, so the pairing must stay in step
        /// when one is renamed.
        /// </summary>
        public virtual void BarMidDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarMidDoubleClickEvent e =
                new _DSchedOCXEvents_BarMidDoubleClickEvent(timeBlock);
            parent.RaiseOnBarMidDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarMidRightDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarMidRightDoubleClickEvent e =
                new _DSchedOCXEvents_BarMidRightDoubleClickEvent(timeBlock);
            parent.RaiseOnBarMidRightDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarMidRightSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarMidRightSingleClickEvent e =
                new _DSchedOCXEvents_BarMidRightSingleClickEvent(timeBlock);
            parent.RaiseOnBarMidRightSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarMidSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarMidSingleClickEvent e =
                new _DSchedOCXEvents_BarMidSingleClickEvent(timeBlock);
            parent.RaiseOnBarMidSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        /// <summary>
        /// The right-click variants without Beg, Mid or End still use the same single-value flow.
        /// The shared shape means adding another variant only needs a new event class and a
        /// matching parent raise method.
        /// </summary>
        public virtual void BarRightDoubleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarRightDoubleClickEvent e =
                new _DSchedOCXEvents_BarRightDoubleClickEvent(timeBlock);
            parent.RaiseOnBarRightDoubleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarRightSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarRightSingleClickEvent e =
                new _DSchedOCXEvents_BarRightSingleClickEvent(timeBlock);
            parent.RaiseOnBarRightSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        public virtual void BarSingleClick(ref short timeBlock)
        {
            _DSchedOCXEvents_BarSingleClickEvent e =
                new _DSchedOCXEvents_BarSingleClickEvent(timeBlock);
            parent.RaiseOnBarSingleClick(parent, e);
            timeBlock = e.timeBlock;
        }
        /// <summary>
        /// The Cell methods pass row and col as two ref shorts. Both are written back, row first,
        /// so a handler can return a different cell position to the caller.
        /// </summary>
        public virtual void CellDoubleClick(ref short row, ref short col)
        {
            _DSchedOCXEvents_CellDoubleClickEvent e =
                new _DSchedOCXEvents_CellDoubleClickEvent(row, col);
            parent.RaiseOnCellDoubleClick(parent, e);
            row = e.row;
            col = e.col;
        }
        /// <summary>
        /// The focus-related Cell methods use the same row/col round trip as the click variants. No
        /// state records which cell last gained or lost focus; each call stands alone.
        /// </summary>
        public virtual void CellGotFocus(ref short row, ref short col)
        {
            _DSchedOCXEvents_CellGotFocusEvent e =
                new _DSchedOCXEvents_CellGotFocusEvent(row, col);
            parent.RaiseOnCellGotFocus(parent, e);
            row = e.row;
            col = e.col;
        }
        public virtual void CellLostFocus(ref short row, ref short col)
        {
            _DSchedOCXEvents_CellLostFocusEvent e =
                new _DSchedOCXEvents_CellLostFocusEvent(row, col);
            parent.RaiseOnCellLostFocus(parent, e);
            row = e.row;
            col = e.col;
        }
        public virtual void CellRightDoubleClick(ref short row, ref short col)
        {
            _DSchedOCXEvents_CellRightDoubleClickEvent e =
                new _DSchedOCXEvents_CellRightDoubleClickEvent(row, col);
            parent.RaiseOnCellRightDoubleClick(parent, e);
            row = e.row;
            col = e.col;
        }
        public virtual void CellRightSingleClick(ref short row, ref short col)
        {
            _DSchedOCXEvents_CellRightSingleClickEvent e =
                new _DSchedOCXEvents_CellRightSingleClickEvent(row, col);
            parent.RaiseOnCellRightSingleClick(parent, e);
            row = e.row;
            col = e.col;
        }
        public virtual void CellSingleClick(ref short row, ref short col)
        {
            _DSchedOCXEvents_CellSingleClickEvent e =
                new _DSchedOCXEvents_CellSingleClickEvent(row, col);
            parent.RaiseOnCellSingleClick(parent, e);
            row = e.row;
            col = e.col;
        }
        /// <summary>
        /// A single ref value goes round trip. This code does not limit displayMode to any set of
        /// values, so whatever e.displayMode holds afterwards is returned.
        /// </summary>
        public virtual void DisplayModeChanged(ref short displayMode)
        {
            _DSchedOCXEvents_DisplayModeChangedEvent e =
                new _DSchedOCXEvents_DisplayModeChangedEvent(displayMode);
            parent.RaiseOnDisplayModeChanged(parent, e);
            displayMode = e.displayMode;
        }
        public virtual void HeaderHeightChanged(ref short headerHeight)
        {
            _DSchedOCXEvents_HeaderHeightChangedEvent e =
                new _DSchedOCXEvents_HeaderHeightChangedEvent(headerHeight);
            parent.RaiseOnHeaderHeightChanged(parent, e);
            headerHeight = e.headerHeight;
        }
        public virtual void InsertModeChanged(ref short insertMode)
        {
            _DSchedOCXEvents_InsertModeChangedEvent e =
                new _DSchedOCXEvents_InsertModeChangedEvent(insertMode);
            parent.RaiseOnInsertModeChanged(parent, e);
            insertMode = e.insertMode;
        }
        /// <summary>
        /// The Legend click methods return the ref value named selection from e.selection. The same
        /// round trip applies as for the other single-value methods.
        /// </summary>
        public virtual void LegendDoubleClick(ref short selection)
        {
            _DSchedOCXEvents_LegendDoubleClickEvent e =
                new _DSchedOCXEvents_LegendDoubleClickEvent(selection);
            parent.RaiseOnLegendDoubleClick(parent, e);
            selection = e.selection;
        }
        public virtual void LegendSingleClick(ref short selection)
        {
            _DSchedOCXEvents_LegendSingleClickEvent e =
                new _DSchedOCXEvents_LegendSingleClickEvent(selection);
            parent.RaiseOnLegendSingleClick(parent, e);
            selection = e.selection;
        }
        public virtual void LegendSizeChanged(ref short legendSize)
        {
            _DSchedOCXEvents_LegendSizeChangedEvent e =
                new _DSchedOCXEvents_LegendSizeChangedEvent(legendSize);
            parent.RaiseOnLegendSizeChanged(parent, e);
            legendSize = e.legendSize;
        }
        public virtual void ResChanged(ref short resource)
        {
            _DSchedOCXEvents_ResChangedEvent e =
                new _DSchedOCXEvents_ResChangedEvent(resource);
            parent.RaiseOnResChanged(parent, e);
            resource = e.resource;
        }
        /// <summary>
        /// Returns both col and colWidth, each from the like-named field on the event object, in
        /// parameter order.
        /// </summary>
        public virtual void ResColResized(ref short col, ref short colWidth)
        {
            _DSchedOCXEvents_ResColResizedEvent e =
                new _DSchedOCXEvents_ResColResizedEvent(col, colWidth);
            parent.RaiseOnResColResized(parent, e);
            col = e.col;
            colWidth = e.colWidth;
        }
        /// <summary>
        /// The ResHdr methods carry only col. Like the Bar methods, they differ from each other
        /// solely in the event class and the parent method named.
        /// </summary>
        public virtual void ResHdrDoubleClick(ref short col)
        {
            _DSchedOCXEvents_ResHdrDoubleClickEvent e =
                new _DSchedOCXEvents_ResHdrDoubleClickEvent(col);
            parent.RaiseOnResHdrDoubleClick(parent, e);
            col = e.col;
        }
        public virtual void ResHdrRightDoubleClick(ref short col)
        {
            _DSchedOCXEvents_ResHdrRightDoubleClickEvent e =
                new _DSchedOCXEvents_ResHdrRightDoubleClickEvent(col);
            parent.RaiseOnResHdrRightDoubleClick(parent, e);
            col = e.col;
        }
        public virtual void ResHdrRightSingleClick(ref short col)
        {
            _DSchedOCXEvents_ResHdrRightSingleClickEvent e =
                new _DSchedOCXEvents_ResHdrRightSingleClickEvent(col);
            parent.RaiseOnResHdrRightSingleClick(parent, e);
            col = e.col;
        }
        public virtual void ResHdrSingleClick(ref short col)
        {
            _DSchedOCXEvents_ResHdrSingleClickEvent e =
                new _DSchedOCXEvents_ResHdrSingleClickEvent(col);
            parent.RaiseOnResHdrSingleClick(parent, e);
            col = e.col;
        }
        /// <summary>
        /// Here row and height are both ref and both returned. The event constructor takes them in
        /// the same order as the parameters, row first.
        /// </summary>
        public virtual void ResHeightChanged(ref short row, ref short height)
        {
            _DSchedOCXEvents_ResHeightChangedEvent e =
                new _DSchedOCXEvents_ResHeightChangedEvent(row, height);
            parent.RaiseOnResHeightChanged(parent, e);
            row = e.row;
            height = e.height;
        }
        /// <summary>
        /// Same as the TS scroll methods, but the first argument is a short row instead of a
        /// dateTime string. It is still written back along with scrollType.
        /// </summary>
        public virtual void ResScrollPastBeg(ref short row, ref short scrollType)
        {
            _DSchedOCXEvents_ResScrollPastBegEvent e =
                new _DSchedOCXEvents_ResScrollPastBegEvent(row, scrollType);
            parent.RaiseOnResScrollPastBeg(parent, e);
            row = e.row;
            scrollType = e.scrollType;
        }
        public virtual void ResScrollPastEnd(ref short row, ref short scrollType)
        {
            _DSchedOCXEvents_ResScrollPastEndEvent e =
                new _DSchedOCXEvents_ResScrollPastEndEvent(row, scrollType);
            parent.RaiseOnResScrollPastEnd(parent, e);
            row = e.row;
            scrollType = e.scrollType;
        }
        /// <summary>
        /// The three-value form that TS1DateTimeViewChanged uses, with row in place of dateTime.
        /// Each of row, direction and scrollType is assigned back from e after the raise call.
        /// </summary>
        public virtual void ResViewChanged(ref short row, ref short direction, ref short scrollType)
        {
            _DSchedOCXEvents_ResViewChangedEvent e =
                new _DSchedOCXEvents_ResViewChangedEvent(row, direction, scrollType);
            parent.RaiseOnResViewChanged(parent, e);
            row = e.row;
            direction = e.direction;
            scrollType = e.scrollType;
        }
        public virtual void ResWidthChanged(ref short resWidth)
        {
            _DSchedOCXEvents_ResWidthChangedEvent e =
                new _DSchedOCXEvents_ResWidthChangedEvent(resWidth);
            parent.RaiseOnResWidthChanged(parent, e);
            resWidth = e.resWidth;
        }
        /// <summary>
        /// Unlike MouseDown, x and y here are ref and short, not by-value int. After the raise
        /// call, dateTime, x and y are all written back to the caller.
        /// </summary>
        public virtual void SchedBackDoubleClick(ref string dateTime, ref short x, ref short y)
        {
            _DSchedOCXEvents_SchedBackDoubleClickEvent e =
                new _DSchedOCXEvents_SchedBackDoubleClickEvent(dateTime, x, y);
            parent.RaiseOnSchedBackDoubleClick(parent, e);
            dateTime = e.dateTime;
            x = e.x;
            y = e.y;
        }
        public virtual void SchedBackRightDoubleClick(ref string dateTime, ref short x, ref short y)
        {
            _DSchedOCXEvents_SchedBackRightDoubleClickEvent e =
                new _DSchedOCXEvents_SchedBackRightDoubleClickEvent(dateTime, x, y);
            parent.RaiseOnSchedBackRightDoubleClick(parent, e);
            dateTime = e.dateTime;
            x = e.x;
            y = e.y;
        }
        public virtual void SchedBackRightSingleClick(ref string dateTime, ref short x, ref short y)
        {
            _DSchedOCXEvents_SchedBackRightSingleClickEvent e =
                new _DSchedOCXEvents_SchedBackRightSingleClickEvent(dateTime, x, y);
            parent.RaiseOnSchedBackRightSingleClick(parent, e);
            dateTime = e.dateTime;
            x = e.x;
            y = e.y;
        }
        /// <summary>
        /// Single-click variant of the SchedBack group. It has the same three-value write-back and
        /// differs only in the event class and the raise method.
        /// </summary>
        public virtual void SchedBackSingleClick(ref string dateTime, ref short x, ref short y)
        {
            _DSchedOCXEvents_SchedBackSingleClickEvent e =
                new _DSchedOCXEvents_SchedBackSingleClickEvent(dateTime, x, y);
            parent.RaiseOnSchedBackSingleClick(parent, e);
            dateTime = e.dateTime;
            x = e.x;
            y = e.y;
        }
        /// <summary>
        /// Here the argument order is timeBlock then dateTime, the reverse of the TS methods. The
        /// event constructor receives them in the parameter order given, and both are written back.
        /// </summary>
        public virtual void TBBegChanged(ref short timeBlock, ref string dateTime)
        {
            _DSchedOCXEvents_TBBegChangedEvent e =
                new _DSchedOCXEvents_TBBegChangedEvent(timeBlock, dateTime);
            parent.RaiseOnTBBegChanged(parent, e);
            timeBlock = e.timeBlock;
            dateTime = e.dateTime;
        }
        /// <summary>
        /// changeType is ref and is returned with timeBlock. This code passes the short through in
        /// both directions without reading its meaning.
        /// </summary>
        public virtual void TBChangeBegin(ref short timeBlock, ref short changeType)
        {
            _DSchedOCXEvents_TBChangeBeginEvent e =
                new _DSchedOCXEvents_TBChangeBeginEvent(timeBlock, changeType);
            parent.RaiseOnTBChangeBegin(parent, e);
            timeBlock = e.timeBlock;
            changeType = e.changeType;
        }
        public virtual void TBChanged(ref short timeBlock)
        {
            _DSchedOCXEvents_TBChangedEvent e =
                new _DSchedOCXEvents_TBChangedEvent(timeBlock);
            parent.RaiseOnTBChanged(parent, e);
            timeBlock = e.timeBlock;
        }
        /// <summary>
        /// duration is a string, not a short. It takes the same path as dateTime elsewhere: it goes
        /// into the event object, and whatever string reference e.duration holds afterwards is
        /// assigned back.
        /// </summary>
        public virtual void TBDurChanged(ref short timeBlock, ref string duration)
        {
            _DSchedOCXEvents_TBDurChangedEvent e =
                new _DSchedOCXEvents_TBDurChangedEvent(timeBlock, duration);
            parent.RaiseOnTBDurChanged(parent, e);
            timeBlock = e.timeBlock;
            duration = e.duration;
        }
        public virtual void TBEndChanged(ref short timeBlock, ref string dateTime)
        {
            _DSchedOCXEvents_TBEndChangedEvent e =
                new _DSchedOCXEvents_TBEndChangedEvent(timeBlock, dateTime);
            parent.RaiseOnTBEndChanged(parent, e);
            timeBlock = e.timeBlock;
            dateTime = e.dateTime;
        }
        /// <summary>
        /// Both ref shorts, tBPullDown and resource, come back from the like-named event fields.
        /// Note that the parameter tBPullDown shares the method's name apart from case.
        /// </summary>
        public virtual void TBPullDown(ref short tBPullDown, ref short resource)
        {
            _DSchedOCXEvents_TBPullDownEvent e =
                new _DSchedOCXEvents_TBPullDownEvent(tBPullDown, resource);
            parent.RaiseOnTBPullDown(parent, e);
            tBPullDown = e.tBPullDown;
            resource = e.resource;
        }
        /// <summary>
        /// One ref value, tBChanged, goes round trip. Like every other method, it writes back only
        /// after the parent has raised the event.
        /// </summary>
        public virtual void TBPullDownEnd(ref short tBChanged)
        {
            _DSchedOCXEvents_TBPullDownEndEvent e =
                new _DSchedOCXEvents_TBPullDownEndEvent(tBChanged);
            parent.RaiseOnTBPullDownEnd(parent, e);
            tBChanged = e.tBChanged;
        }
        /// <summary>
        /// The TS0 methods repeat the TS1 set one for one, each with its own event class and parent
        /// raise method. A change to one TS set's pattern needs the same change in the other to
        /// keep them alike.
        /// </summary>
        public virtual void TS0MajorDoubleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS0MajorDoubleClickEvent e =
                new _DSchedOCXEvents_TS0MajorDoubleClickEvent(dateTime, tSMajor);
            parent.RaiseOnTS0MajorDoubleClick(parent, e);
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
        public virtual void TS0MajorRightDoubleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS0MajorRightDoubleClickEvent e =
                new _DSchedOCXEvents_TS0MajorRightDoubleClickEvent(dateTime, tSMajor);
            parent.RaiseOnTS0MajorRightDoubleClick(parent, e);
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
        public virtual void TS0MajorRightSingleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS0MajorRightSingleClickEvent e =
                new _DSchedOCXEvents_TS0MajorRightSingleClickEvent(dateTime, tSMajor);
            parent.RaiseOnTS0MajorRightSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
        public virtual void TS0MajorSingleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS0MajorSingleClickEvent e =
                new _DSchedOCXEvents_TS0MajorSingleClickEvent(dateTime, tSMajor);
            parent.RaiseOnTS0MajorSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
        /// <summary>
        /// Same minor-scale round trip as TS1MinorDoubleClick, routed through TS0 types. dateTime
        /// and tSMinor both come back to the caller.
        /// </summary>
        public virtual void TS0MinorDoubleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS0MinorDoubleClickEvent e =
                new _DSchedOCXEvents_TS0MinorDoubleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS0MinorDoubleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        public virtual void TS0MinorRightDoubleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS0MinorRightDoubleClickEvent e =
                new _DSchedOCXEvents_TS0MinorRightDoubleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS0MinorRightDoubleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        public virtual void TS0MinorRightSingleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS0MinorRightSingleClickEvent e =
                new _DSchedOCXEvents_TS0MinorRightSingleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS0MinorRightSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        public virtual void TS0MinorSingleClick(ref string dateTime, ref short tSMinor)
        {
            _DSchedOCXEvents_TS0MinorSingleClickEvent e =
                new _DSchedOCXEvents_TS0MinorSingleClickEvent(dateTime, tSMinor);
            parent.RaiseOnTS0MinorSingleClick(parent, e);
            dateTime = e.dateTime;
            tSMinor = e.tSMinor;
        }
        /// <summary>
        /// Same as the TS1 scroll-past forwards, with dateTime and scrollType returned after the
        /// TS0 event is raised.
        /// </summary>
        public virtual void TS0ScrollPastBeg(ref string dateTime, ref short scrollType)
        {
            _DSchedOCXEvents_TS0ScrollPastBegEvent e =
                new _DSchedOCXEvents_TS0ScrollPastBegEvent(dateTime, scrollType);
            parent.RaiseOnTS0ScrollPastBeg(parent, e);
            dateTime = e.dateTime;
            scrollType = e.scrollType;
        }
        public virtual void TS0ScrollPastEnd(ref string dateTime, ref short scrollType)
        {
            _DSchedOCXEvents_TS0ScrollPastEndEvent e =
                new _DSchedOCXEvents_TS0ScrollPastEndEvent(dateTime, scrollType);
            parent.RaiseOnTS0ScrollPastEnd(parent, e);
            dateTime = e.dateTime;
            scrollType = e.scrollType;
        }
        /// <summary>
        /// The three-value TS0 counterpart. dateTime, direction and scrollType are each assigned
        /// back from the TS0 event object in order.
        /// </summary>
        public virtual void TS0DateTimeViewChanged(ref string dateTime, ref short direction, ref short scrollType)
        {
            _DSchedOCXEvents_TS0DateTimeViewChangedEvent e =
                new _DSchedOCXEvents_TS0DateTimeViewChangedEvent(dateTime, direction, scrollType);
            parent.RaiseOnTS0DateTimeViewChanged(parent, e);
            dateTime = e.dateTime;
            direction = e.direction;
            scrollType = e.scrollType;
        }
        /// <summary>
        /// Single-value TS0 counterpart of TS1SizeChanged, returning size from e.size.
        /// </summary>
        public virtual void TS0SizeChanged(ref short size)
        {
            _DSchedOCXEvents_TS0SizeChangedEvent e =
                new _DSchedOCXEvents_TS0SizeChangedEvent(size);
            parent.RaiseOnTS0SizeChanged(parent, e);
            size = e.size;
        }
        /// <summary>
        /// The TS1 major double-click forward follows the same round trip as the other TS1 major
        /// methods: dateTime and tSMajor go in, the parent raises, and both come back from e.
        /// </summary>
        public virtual void TS1MajorDoubleClick(ref string dateTime, ref short tSMajor)
        {
            _DSchedOCXEvents_TS1MajorDoubleClickEvent e =
                new _DSchedOCXEvents_TS1MajorDoubleClickEvent(dateTime, tSMajor);
            parent.RaiseOnTS1MajorDoubleClick(parent, e);
            dateTime = e.dateTime;
            tSMajor = e.tSMajor;
        }
    }
}
