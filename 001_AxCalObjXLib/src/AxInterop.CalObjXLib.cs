/*
 * Carries calendar control callbacks from a COM event interface into .NET code. Each of the seven
 * argument classes holds one event's values in public, writable fields. The multicaster implements
 * CalObjXLib._DfpCalendarEvents. Each callback packs its arguments into a new argument object and
 * passes it, with the owning AxfpCalendar, to one of that control's Raise methods. It then copies
 * the object's fields back into its ref parameters, so any change made to the object during the
 * Raise call reaches the caller.
 */
using AxHost = System.Windows.Forms.AxHost;
using System.Runtime.InteropServices;

namespace AxCalObjXLib
{
    /// <summary>
    /// Holds the old and new month, day and year of a Change callback plus its cancel value.
    /// AxfpCalendarEventMulticaster.Change reads all seven fields back after raising the event.
    /// </summary>
    public class _DfpCalendarEvents_ChangeEvent
    {
        public short oldMonth;
        public short oldDay;
        public short oldYear;
        public short newMonth;
        public short newDay;
        public short newYear;
        /// <summary>
        /// Whatever short is in this field after the Raise call goes back to the caller unchanged;
        /// nothing here interprets it.
        /// </summary>
        public short cancel;

        /// <summary>
        /// Copies each argument into the field of the same name without checks, so any short,
        /// including zero or a negative value, is stored as given.
        /// </summary>
        public _DfpCalendarEvents_ChangeEvent(short oldMonth, short oldDay, short oldYear, short newMonth, short newDay, short newYear, short cancel)
        {
            this.oldMonth = oldMonth;
            this.oldDay = oldDay;
            this.oldYear = oldYear;
            this.newMonth = newMonth;
            this.newDay = newDay;
            this.newYear = newYear;
            this.cancel = cancel;
        }
    }
    /// <summary>
    /// All three date fields are written back by the multicaster's DblClick, so a change made to
    /// them also returns to the caller.
    /// </summary>
    public class _DfpCalendarEvents_DblClickEvent
    {
        public short currentMonth;
        public short currentDay;
        public short currentYear;

        public _DfpCalendarEvents_DblClickEvent(short currentMonth, short currentDay, short currentYear)
        {
            this.currentMonth = currentMonth;
            this.currentDay = currentDay;
            this.currentYear = currentYear;
        }
    }
    /// <summary>
    /// The multicaster's Zoom writes back all three fields, including zoomType, not only the
    /// display formats.
    /// </summary>
    public class _DfpCalendarEvents_ZoomEvent
    {
        public short zoomType;
        public short oldDisplayFormat;
        public short newDisplayFormat;

        public _DfpCalendarEvents_ZoomEvent(short zoomType, short oldDisplayFormat, short newDisplayFormat)
        {
            this.zoomType = zoomType;
            this.oldDisplayFormat = oldDisplayFormat;
            this.newDisplayFormat = newDisplayFormat;
        }
    }
    /// <summary>
    /// Follows the same pattern as the Change arguments, with a begin and end date instead of an
    /// old and new one; every field, cancel included, is copied back to the caller.
    /// </summary>
    public class _DfpCalendarEvents_ViewChangeEvent
    {
        public short beginMonth;
        public short beginDay;
        public short beginYear;
        public short endMonth;
        public short endDay;
        public short endYear;
        public short cancel;

        public _DfpCalendarEvents_ViewChangeEvent(short beginMonth, short beginDay, short beginYear, short endMonth, short endDay, short endYear, short cancel)
        {
            this.beginMonth = beginMonth;
            this.beginDay = beginDay;
            this.beginYear = beginYear;
            this.endMonth = endMonth;
            this.endDay = endDay;
            this.endYear = endYear;
            this.cancel = cancel;
        }
    }
    /// <summary>
    /// Only keyCode is copied back by the multicaster. Setting shift on an instance has no effect
    /// on the caller, because KeyDown receives shift by value.
    /// </summary>
    public class _DfpCalendarEvents_KeyDownEvent
    {
        public short keyCode;
        public short shift;

        public _DfpCalendarEvents_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    public class _DfpCalendarEvents_KeyPressEvent
    {
        public short keyAscii;

        public _DfpCalendarEvents_KeyPressEvent(short keyAscii)
        {
            this.keyAscii = keyAscii;
        }
    }
    /// <summary>
    /// As with the key-down arguments, a change to keyCode is returned to the caller but a change
    /// to shift is dropped.
    /// </summary>
    public class _DfpCalendarEvents_KeyUpEvent
    {
        public short keyCode;
        public short shift;

        public _DfpCalendarEvents_KeyUpEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    /// <summary>
    /// ClassInterfaceType.None generates no class interface for COM. COM clients reach this class
    /// only through the interface it implements, _DfpCalendarEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxfpCalendarEventMulticaster : CalObjXLib._DfpCalendarEvents
    {

        /// <summary>
        /// Set once by the constructor and never checked for null. Every callback dereferences it,
        /// so a null parent makes each callback throw NullReferenceException before anything is
        /// written back.
        /// </summary>
        private AxfpCalendar parent;
        public AxfpCalendarEventMulticaster(AxfpCalendar parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Example: called with newDay 15 and cancel 0. If e.cancel is set to 1 during
        /// RaiseOnChange, the caller sees cancel 1 and newDay still 15. If RaiseOnChange throws,
        /// the copy-back lines never run and all seven ref arguments keep their incoming values.
        /// </summary>
        public virtual void Change(ref short oldMonth
                                            , ref short oldDay
                                            , ref short oldYear
                                            , ref short newMonth
                                            , ref short newDay
                                            , ref short newYear
                                            , ref short cancel
                                            )
        {
            _DfpCalendarEvents_ChangeEvent e = new _DfpCalendarEvents_ChangeEvent(oldMonth
                                                                                                                , oldDay
                                                                                                                , oldYear
                                                                                                                , newMonth
                                                                                                                , newDay
                                                                                                                , newYear
                                                                                                                , cancel
                                                                                                                );
            parent.RaiseOnChange(parent, e);
            // The copy-back must follow the Raise call. Before that call, e holds only the
            // incoming values, so moving these lines earlier would hide every change made during
            // the event.
            oldMonth = e.oldMonth;
            oldDay = e.oldDay;
            oldYear = e.oldYear;
            newMonth = e.newMonth;
            newDay = e.newDay;
            newYear = e.newYear;
            cancel = e.cancel;

        }

        /// <summary>
        /// Works the same way as Change, with three date parts and no cancel value. All three are
        /// written back after RaiseOnDblClick returns.
        /// </summary>
        public virtual void DblClick(ref short currentMonth
                                                , ref short currentDay
                                                , ref short currentYear
                                                )
        {
            _DfpCalendarEvents_DblClickEvent e = new _DfpCalendarEvents_DblClickEvent(currentMonth
                                                                                                                      , currentDay
                                                                                                                      , currentYear
                                                                                                                      );
            parent.RaiseOnDblClick(parent, e);
            currentMonth = e.currentMonth;
            currentDay = e.currentDay;
            currentYear = e.currentYear;

        }

        /// <summary>
        /// All three ref arguments, zoomType included, are overwritten from e after RaiseOnZoom. A
        /// caller that relies on zoomType staying fixed must not let it be changed during the
        /// event.
        /// </summary>
        public virtual void Zoom(ref short zoomType
                                           , ref short oldDisplayFormat
                                           , ref short newDisplayFormat
                                           )
        {
            _DfpCalendarEvents_ZoomEvent e = new _DfpCalendarEvents_ZoomEvent(zoomType
                                                                                                     , oldDisplayFormat
                                                                                                     , newDisplayFormat
                                                                                                     );
            parent.RaiseOnZoom(parent, e);
            zoomType = e.zoomType;
            oldDisplayFormat = e.oldDisplayFormat;
            newDisplayFormat = e.newDisplayFormat;

        }

        /// <summary>
        /// Example: begin 1/1 and end 1/31 with cancel 0 come in. If e.endDay becomes 28 during
        /// RaiseOnViewChange, the caller's endDay is 28 on return, and the other six fields keep
        /// their incoming values unless they were also changed.
        /// </summary>
        public virtual void ViewChange(ref short beginMonth
                                                 , ref short beginDay
                                                 , ref short beginYear
                                                 , ref short endMonth
                                                 , ref short endDay
                                                 , ref short endYear
                                                 , ref short cancel
                                                 )
        {
            _DfpCalendarEvents_ViewChangeEvent e = new _DfpCalendarEvents_ViewChangeEvent(beginMonth
                                                                                                                     , beginDay
                                                                                                                     , beginYear
                                                                                                                     , endMonth
                                                                                                                     , endDay
                                                                                                                     , endYear
                                                                                                                     , cancel
                                                                                                                     );
            parent.RaiseOnViewChange(parent, e);
            beginMonth = e.beginMonth;
            beginDay = e.beginDay;
            beginYear = e.beginYear;
            endMonth = e.endMonth;
            endDay = e.endDay;
            endYear = e.endYear;
            cancel = e.cancel;

        }

        /// <summary>
        /// shift arrives by value, so it is stored in the argument object but cannot be returned.
        /// keyCode is the only value written back to the caller.
        /// </summary>
        public virtual void KeyDown(ref short keyCode
                                              , short shift
                                              )
        {
            _DfpCalendarEvents_KeyDownEvent e = new _DfpCalendarEvents_KeyDownEvent(keyCode
                                                                                                              , shift
                                                                                                              );
            parent.RaiseOnKeyDownEvent(parent, e);
            keyCode = e.keyCode;

        }

        /// <summary>
        /// The single ref argument is replaced with e.keyAscii after RaiseOnKeyPressEvent. Setting
        /// that field during the event changes the key value the caller sees.
        /// </summary>
        public virtual void KeyPress(ref short keyAscii
                                               )
        {
            _DfpCalendarEvents_KeyPressEvent e = new _DfpCalendarEvents_KeyPressEvent(keyAscii
                                                                                                               );
            parent.RaiseOnKeyPressEvent(parent, e);
            keyAscii = e.keyAscii;

        }

        /// <summary>
        /// Mirrors KeyDown: keyCode is returned from e after RaiseOnKeyUpEvent, while shift is
        /// passed in and never returned.
        /// </summary>
        public virtual void KeyUp(ref short keyCode
                                            , short shift
                                            )
        {
            _DfpCalendarEvents_KeyUpEvent e = new _DfpCalendarEvents_KeyUpEvent(keyCode
                                                                                                      , shift
                                                                                                      );
            parent.RaiseOnKeyUpEvent(parent, e);
            keyCode = e.keyCode;

        }
    }
}
