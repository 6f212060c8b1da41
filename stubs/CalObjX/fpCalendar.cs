// Stand-in for the calendar ActiveX control of Calendar Objects (the fpCalendar control that
// AxCalObjXLib.AxfpCalendar hosts): a Windows Forms control that draws one month (Mono's
// MonthCalendar draws no days here). It keeps the state the callers set (dates as "yyyyMMdd",
// elements' texts and colours, names of months and days) and raises to the sinks advised on it
// Change (a click on a day between DateMin and DateMax; a sink's cancel puts the old one back) and
// DblClick. The header's arrows (and PageUp/PageDown) turn the month. Its Guid is the class id
// AxfpCalendar asks its host for.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CalObjXLib;

namespace CalObjX
{
    [Guid("6F1B8C2E-5D4A-4E39-9A57-3C0D2B1E4F61")]
    public class fpCalendar : Control, _DfpCalendar, ActiveX.IEventSource
    {
        private readonly ActiveX.EventSinks sinks = new ActiveX.EventSinks();
        private readonly Dictionary<int, string> texts = new Dictionary<int, string>();
        private readonly Dictionary<int, uint> foreColors = new Dictionary<int, uint>();
        private readonly Dictionary<int, uint> backColors = new Dictionary<int, uint>();
        private readonly Dictionary<int, ElementTextStyleConstants> textStyles = new Dictionary<int, ElementTextStyleConstants>();
        private readonly Dictionary<int, bool> textWraps = new Dictionary<int, bool>();
        private readonly string[] monthNames = (string[])CultureInfo.CurrentCulture.DateTimeFormat.MonthNames.Clone();
        private readonly string[] dayNames = (string[])CultureInfo.CurrentCulture.DateTimeFormat.DayNames.Clone();
        private DateTime current = DateTime.Today, shown = DateTime.Today, min = new DateTime(1753, 1, 1), max = new DateTime(9998, 12, 31);
        private DayOfWeek firstDay = DayOfWeek.Sunday;
        private Color titleFore = Color.White, titleBack = Color.SteelBlue;

        public fpCalendar()
        {
            BackColor = Color.White;
            WeekDayHeader = WeekDayHdrConstants.WeekDayHdrThreeLetters;
            DisplayFormat = FormatConstants.Monthly;
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.Selectable, true);
        }

        public int Advise(object sink) { return sinks.Advise(sink); }
        public void Unadvise(int cookie) { sinks.Unadvise(cookie); }

        private static string ToText(DateTime d) { return d.ToString("yyyyMMdd", CultureInfo.InvariantCulture); }

        private static DateTime FromText(string s)
        {
            DateTime d;
            if (DateTime.TryParseExact(s, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            return DateTime.Parse(s, CultureInfo.InvariantCulture);
        }

        public string CurrentDate
        {
            get { return ToText(current); }
            set { current = shown = FromText(value); Invalidate(); }
        }

        public string DateMin { get { return ToText(min); } set { min = FromText(value); Invalidate(); } }
        public string DateMax { get { return ToText(max); } set { max = FromText(value); Invalidate(); } }
        /// <summary>
        /// DisplayFormat is only stored here, and OnPaint always draws a single month whatever its
        /// value, whereas the control itself lays out its view by this format.
        /// </summary>
        public FormatConstants DisplayFormat { get; set; }
        public WeekDayHdrConstants WeekDayHeader { get; set; }
        public ElementConstants Element { get; set; }
        public short ElementIndex { get; set; }

        private int ElementKey { get { return (int)Element << 16 | (ushort)ElementIndex; } }

        /// <summary>The element's own text; for a day (ElementDayIndex), its number unless set.</summary>
        public string ElementText
        {
            get
            {
                string s;
                if (texts.TryGetValue(ElementKey, out s)) return s;
                return Element == ElementConstants.ElementDayIndex ? ElementIndex.ToString(CultureInfo.InvariantCulture) : "";
            }
            set { texts[ElementKey] = value; }
        }

        /// <summary>
        /// The text style is kept per element key but nothing drawn here reads it, whereas the
        /// control itself applies it to the element's text.
        /// </summary>
        public ElementTextStyleConstants ElementTextStyle
        {
            get { ElementTextStyleConstants v; return textStyles.TryGetValue(ElementKey, out v) ? v : ElementTextStyleConstants.ElementTextDefault; }
            set { textStyles[ElementKey] = value; }
        }

        /// <summary>
        /// Text wrapping is kept per element key but OnPaint never reads it, whereas the control
        /// itself wraps the element's text by it.
        /// </summary>
        public bool ElementTextWrap
        {
            get { bool v; return textWraps.TryGetValue(ElementKey, out v) && v; }
            set { textWraps[ElementKey] = value; }
        }

        /// <summary>Month and year headers colour the title; the other elements keep their colours.</summary>
        public uint ElementForeColor
        {
            get { uint v; return foreColors.TryGetValue(ElementKey, out v) ? v : (uint)ColorTranslator.ToOle(ForeColor); }
            set
            {
                foreColors[ElementKey] = value;
                if (Element == ElementConstants.ElementMonth || Element == ElementConstants.ElementYear) titleFore = ColorTranslator.FromOle((int)value);
                Invalidate();
            }
        }

        public uint ElementBackColor
        {
            get { uint v; return backColors.TryGetValue(ElementKey, out v) ? v : (uint)ColorTranslator.ToOle(BackColor); }
            set
            {
                backColors[ElementKey] = value;
                if (Element == ElementConstants.ElementMonth || Element == ElementConstants.ElementYear) titleBack = ColorTranslator.FromOle((int)value);
                Invalidate();
            }
        }

        public FirstDayOfWeekConstants FirstDayOfWeek
        {
            get { return firstDay == DayOfWeek.Monday ? FirstDayOfWeekConstants.Monday : FirstDayOfWeekConstants.Sunday; }
            set { firstDay = value == FirstDayOfWeekConstants.Monday ? DayOfWeek.Monday : DayOfWeek.Sunday; Invalidate(); }
        }

        public string get_LongMonthName(short index) { return monthNames[index - 1]; }
        public void set_LongMonthName(short index, string value) { monthNames[index - 1] = value; Invalidate(); }
        public string get_LongDayName(short index) { return dayNames[index - 1]; }
        public void set_LongDayName(short index, string value) { dayNames[index - 1] = value; Invalidate(); }

        private int CellWidth { get { return Math.Max(Width / 7, 1); } }
        private int CellHeight { get { return Math.Max(Height / 8, 1); } }
        private DateTime FirstCell
        {
            get
            {
                DateTime first = new DateTime(shown.Year, shown.Month, 1);
                return first.AddDays(-(((int)first.DayOfWeek - (int)firstDay + 7) % 7));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            int w = CellWidth, h = CellHeight;
            StringFormat center = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
            g.FillRectangle(new SolidBrush(titleBack), 0, 0, Width, h);
            Brush title = new SolidBrush(titleFore);
            g.DrawString(monthNames[shown.Month - 1] + " " + shown.Year, Font, title, new RectangleF(w, 0, Width - 2 * w, h), center);
            g.DrawString("<", Font, title, new RectangleF(0, 0, w, h), center);
            g.DrawString(">", Font, title, new RectangleF(Width - w, 0, w, h), center);
            for (int c = 0; c < 7; c++)
            {
                string name = dayNames[((int)firstDay + c) % 7];
                int letters = WeekDayHeader == WeekDayHdrConstants.WeekDayHdrLongWord ? name.Length : Math.Min((int)WeekDayHeader, name.Length);
                g.DrawString(name.Substring(0, letters), Font, Brushes.Black, new RectangleF(c * w, h, w, h), center);
            }
            DateTime day = FirstCell;
            for (int r = 0; r < 6; r++)
                for (int c = 0; c < 7; c++, day = day.AddDays(1))
                {
                    Rectangle cell = new Rectangle(c * w, (r + 2) * h, w, h);
                    bool usable = day >= min && day <= max && day.Month == shown.Month;
                    if (day == current.Date) g.FillRectangle(new SolidBrush(titleBack), cell);
                    Brush brush = day == current.Date ? new SolidBrush(titleFore) : usable ? Brushes.Black : Brushes.Gray;
                    g.DrawString(day.Day.ToString(CultureInfo.InvariantCulture), Font, brush, cell, center);
                }
        }

        private DateTime? DayAt(Point p)
        {
            int row = p.Y / CellHeight - 2, col = p.X / CellWidth;
            if (row < 0 || row > 5 || col < 0 || col > 6) return null;
            return FirstCell.AddDays(row * 7 + col);
        }

        private void Turn(int months)
        {
            shown = new DateTime(shown.Year, shown.Month, 1).AddMonths(months);
            Invalidate();
        }

        /// <summary>A day chosen: Change to the sinks, which may cancel it.</summary>
        private void Choose(DateTime chosen)
        {
            DateTime old = current;
            if (chosen < min || chosen > max || chosen == old) return;
            current = shown = chosen;
            short oldMonth = (short)old.Month, oldDay = (short)old.Day, oldYear = (short)old.Year;
            short newMonth = (short)chosen.Month, newDay = (short)chosen.Day, newYear = (short)chosen.Year, cancel = 0;
            foreach (_DfpCalendarEvents sink in sinks.Each<_DfpCalendarEvents>())
                sink.Change(ref oldMonth, ref oldDay, ref oldYear, ref newMonth, ref newDay, ref newYear, ref cancel);
            if (cancel != 0) current = shown = old;
            Invalidate();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            if (e.Y < CellHeight)
            {
                if (e.X < CellWidth) Turn(-1); else if (e.X >= Width - CellWidth) Turn(1);
                return;
            }
            DateTime? day = DayAt(e.Location);
            if (day.HasValue) Choose(day.Value);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            DateTime? day = DayAt(e.Location);
            if (!day.HasValue || day.Value != current) return;
            short month = (short)current.Month, d = (short)current.Day, year = (short)current.Year;
            foreach (_DfpCalendarEvents sink in sinks.Each<_DfpCalendarEvents>())
                sink.DblClick(ref month, ref d, ref year);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.PageUp) Turn(-1);
            if (e.KeyCode == Keys.PageDown) Turn(1);
            short code = (short)e.KeyCode;
            foreach (_DfpCalendarEvents sink in sinks.Each<_DfpCalendarEvents>())
                sink.KeyDown(ref code, (short)((int)e.Modifiers >> 16));
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            short ascii = (short)e.KeyChar;
            foreach (_DfpCalendarEvents sink in sinks.Each<_DfpCalendarEvents>())
                sink.KeyPress(ref ascii);
            if (ascii == 0) e.Handled = true;
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            short code = (short)e.KeyCode;
            foreach (_DfpCalendarEvents sink in sinks.Each<_DfpCalendarEvents>())
                sink.KeyUp(ref code, (short)((int)e.Modifiers >> 16));
        }
    }
}
