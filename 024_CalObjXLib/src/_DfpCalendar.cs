namespace CalObjXLib
{
    /// <summary>
    /// The calendar control's dispatch interface, with the members AxfpCalendar forwards. Dates are
    /// "yyyyMMdd" strings; colours are OLE colours. The indexed names take 1 to 12 (months) and 1 to
    /// 7 (days, Sunday first).
    /// </summary>
    public interface _DfpCalendar
    {
        string CurrentDate { get; set; }
        string DateMin { get; set; }
        string DateMax { get; set; }
        FormatConstants DisplayFormat { get; set; }
        ElementConstants Element { get; set; }
        short ElementIndex { get; set; }
        string ElementText { get; set; }
        ElementTextStyleConstants ElementTextStyle { get; set; }
        bool ElementTextWrap { get; set; }
        uint ElementBackColor { get; set; }
        uint ElementForeColor { get; set; }
        FirstDayOfWeekConstants FirstDayOfWeek { get; set; }
        WeekDayHdrConstants WeekDayHeader { get; set; }
        string get_LongMonthName(short index);
        void set_LongMonthName(short index, string value);
        string get_LongDayName(short index);
        void set_LongDayName(short index, string value);
    }

    /// <summary>The calendar control's events; handlers may change the ref values.</summary>
    public interface _DfpCalendarEvents
    {
        void Change(ref short oldMonth, ref short oldDay, ref short oldYear, ref short newMonth, ref short newDay, ref short newYear, ref short cancel);
        void DblClick(ref short currentMonth, ref short currentDay, ref short currentYear);
        void Zoom(ref short zoomType, ref short oldDisplayFormat, ref short newDisplayFormat);
        void ViewChange(ref short beginMonth, ref short beginDay, ref short beginYear, ref short endMonth, ref short endDay, ref short endYear, ref short cancel);
        void KeyDown(ref short keyCode, short shift);
        void KeyPress(ref short keyAscii);
        void KeyUp(ref short keyCode, short shift);
    }
}
