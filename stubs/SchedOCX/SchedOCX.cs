// Stand-in for the scheduler ActiveX control (SchedOCX, the control AxSCHEDOCXLib.AxSchedOCX
// hosts): a Windows Forms control that keeps the state its callers set through _DSchedOCX and draws
// a plain resource view: the resources as rows (their names in the left column, ResWidth wide),
// a day scale over the time from TSDateTimeView(0) (or TSDateTimeBeg(0), or today) to
// TSDateTimeEnd(0) (or a week on), and each time block as a bar from TBBeg to TBEnd on the row of
// its TBResource, coloured by BarColor(TBBar), labelled with TBUser1. Resources and time blocks
// count from 1; dates are text in DefaultDateTimeFormat. ResLoad/ResSave hold the resources as
// text, one a line (name first, tab-separated columns); TBLoad/TBSave the blocks, one a line:
// resource, beg, end, bar, group, user1..user4, tab-separated. It raises to the sinks advised on
// it the mouse and key events, the clicks (single, double, right) on bars (with their beginning,
// middle or end), resource cells, the resource header, the day scale (TS0Major) and the
// background, and, when a bar of an adjustable kind is dragged, TBChangeBegin, TBBegChanged,
// TBEndChanged, TBDurChanged and TBChanged (moved by quarter hours). No legend, printing, time
// block grid or other display modes. Its Guid is the class id AxSchedOCX asks its host for.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using SCHEDOCXLib;

namespace SchedOCX
{
    [Guid("cd01d844-3472-11cf-99e4-00006e22dd91")]
    public class SchedOCX : Control, _DSchedOCX, ActiveX.IEventSource
    {
        private static readonly string[] blockFields = { "TBResource", "TBBeg", "TBEnd", "TBBar", "TBGroup", "TBUser1", "TBUser2", "TBUser3", "TBUser4" };
        private readonly ActiveX.EventSinks sinks = new ActiveX.EventSinks();
        private readonly Dictionary<string, object> values = new Dictionary<string, object>();
        private readonly List<string> resources = new List<string>();
        private readonly List<string> fonts = new List<string>();
        private bool redraw = true;
        private short dragBlock, dragZone;
        private int dragX;

        public SchedOCX()
        {
            BackColor = Color.White;
            fonts.Add(Font.Name);
            DefaultDateTimeFormat = "yyyy-MM-dd HH:mm";
            ResWidth = 120;
            ResHdrHeight = 24;
            TBMax = 500;
            SchedBackColor = Ole(Color.White);
            SchedGridColor = Ole(Color.Gainsboro);
            ResGridColor = Ole(Color.DarkGray);
            ResHdrBackColor = Ole(SystemColors.Control);
            ResHdrFontColor = Ole(SystemColors.ControlText);
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.Selectable, true);
        }

        public int Advise(object sink) { return sinks.Advise(sink); }
        public void Unadvise(int cookie) { sinks.Unadvise(cookie); }

        /// <summary>Calls the event on every sink; the array holds the arguments as the sinks left them.</summary>
        private object[] Raise(string name, params object[] args)
        {
            MethodInfo method = typeof(_DSchedOCXEvents).GetMethod(name);
            foreach (_DSchedOCXEvents sink in sinks.Each<_DSchedOCXEvents>())
            {
                try { method.Invoke(sink, args); }
                catch (TargetInvocationException e) { ExceptionDispatchInfo.Capture(e.InnerException).Throw(); }
            }
            return args;
        }

        private static uint Ole(Color c) { return (uint)ColorTranslator.ToOle(c); }
        private static Color FromOle(uint c) { return ColorTranslator.FromOle((int)c); }
        private static string Key(string name, short[] index) { return name + "#" + string.Join(",", index); }
        private T Get<T>(T empty, string name, params short[] index) { object v; return values.TryGetValue(Key(name, index), out v) ? (T)v : empty; }
        private void Set(object value, string name, params short[] index) { values[Key(name, index)] = value; Invalidate(); }

        private string DateText(DateTime d) { return d.ToString(DefaultDateTimeFormat, CultureInfo.InvariantCulture); }

        private DateTime? ToDate(string s)
        {
            DateTime d;
            if (DateTime.TryParseExact(s, DefaultDateTimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            return null;
        }

        private static string[] Lines(string text)
        {
            string t = (text ?? "").Replace("\r\n", "\n").TrimEnd('\n');
            return t == "" ? new string[0] : t.Split('\n');
        }

        uint _DSchedOCX.BackColor { get { return Ole(BackColor); } set { BackColor = FromOle(value); } }
        public bool Redraw { get { return redraw; } set { redraw = value; if (value) Invalidate(); } }

        public string BarMoveTextFormat { get; set; }
        public short BarsMax { get; set; }
        public uint BevelHighlightColor { get; set; }
        public uint BevelShadowColor { get; set; }
        public short BevelWidth { get; set; }
        public short BorderStyle { get; set; }
        public string Caption { get; set; }
        public uint CurrentTimeColor { get; set; }
        public bool CurrentTimeLine { get; set; }
        public string DefaultDateTimeFormat { get; set; }
        public string DefaultDurationFormat { get; set; }
        public DisplayModeConstants DisplayMode { get; set; }
        public short DoubleClickDivide { get; set; }
        public uint GridMajorColor { get; set; }
        public short GridMajorThickness { get; set; }
        public short HInstance { get; set; }
        public uint LegendBackColor { get; set; }
        public BevelConstants LegendBevel { get; set; }
        public short LegendLineHeight { get; set; }
        public LegendPosConstants LegendPosition { get; set; }
        public bool LegendResize { get; set; }
        public short LegendSelection { get; set; }
        public short LegendSize { get; set; }
        public string LegendTitle { get; set; }
        public LegendTypeConstants LegendType { get; set; }
        public short LegendView { get; set; }
        public uint MonthNonNumColor { get; set; }
        public short MonthNonNumSize { get; set; }
        public uint MonthNumColor { get; set; }
        public short MonthNumSize { get; set; }
        public float PrintBottomMargin { get; set; }
        public short PrintChart { get; set; }
        public PrintHdrFtrTypeConstants PrintFooter { get; set; }
        public float PrintFooterHeight { get; set; }
        public string PrintFooterText { get; set; }
        public float PrintFooterTextHeight { get; set; }
        public PrintHdrFtrTypeConstants PrintHeader { get; set; }
        public float PrintHeaderHeight { get; set; }
        public string PrintHeaderText { get; set; }
        public float PrintHeaderTextHeight { get; set; }
        public float PrintHeight { get; set; }
        public float PrintLeftMargin { get; set; }
        public float PrintRightMargin { get; set; }
        public short PrintScreen { get; set; }
        public bool PrintShowDialog { get; set; }
        public float PrintTopMargin { get; set; }
        public float PrintWidth { get; set; }
        public bool ProcessTab { get; set; }
        public string PropertyLoad { get; set; }
        public string PropertySave { get; set; }
        public BevelConstants ResBevel { get; set; }
        public short ResColMax { get; set; }
        public short ResCurrentCol { get; set; }
        public short ResCurrentRow { get; set; }
        public uint ResGridColor { get; set; }
        public short ResGridThickness { get; set; }
        public uint ResHdrBackColor { get; set; }
        public BevelConstants ResHdrBevel { get; set; }
        public bool ResHdrFontBold { get; set; }
        public uint ResHdrFontColor { get; set; }
        public bool ResHdrFontItalic { get; set; }
        public short ResHdrFontName { get; set; }
        public short ResHdrFontSizePercent { get; set; }
        public uint ResHdrGridColor { get; set; }
        public short ResHdrGridThickness { get; set; }
        public short ResHdrHeight { get; set; }
        public bool ResHdrResize { get; set; }
        public bool ResLineResize { get; set; }
        public short ResSort { get; set; }
        public uint ResUnusedBackColor { get; set; }
        public short ResView { get; set; }
        public short ResWidth { get; set; }
        public bool ResWidthResize { get; set; }
        public uint SchedBackColor { get; set; }
        public BevelConstants SchedBevel { get; set; }
        public uint SchedGridColor { get; set; }
        public short SchedGridThickness { get; set; }
        public uint ScrollBarColor { get; set; }
        public short ScrollBarWidth { get; set; }
        public uint TBBackColor { get; set; }
        public BevelConstants TBBevel { get; set; }
        public short TBColMax { get; set; }
        public bool TBFontBold { get; set; }
        public uint TBFontColor { get; set; }
        public bool TBFontItalic { get; set; }
        public short TBFontName { get; set; }
        public short TBFontSizePercent { get; set; }
        public uint TBGridColor { get; set; }
        public uint TBHdrBackColor { get; set; }
        public BevelConstants TBHdrBevel { get; set; }
        public uint TBHdrGridColor { get; set; }
        public short TBHdrHeight { get; set; }
        public short TBHeight { get; set; }
        public short TBLineHeight { get; set; }
        public short TBMax { get; set; }
        public short TBView { get; set; }
        public short TBWidth { get; set; }
        public short WeekBeginning { get; set; }
        /// <summary>
        /// In this stub hWnd is a plain stored number: it reads 0 until something sets it and has
        /// no link to the control's Handle. An ActiveX control's hWnd instead gives the handle of
        /// the control's own window.
        /// </summary>
        public short hWnd { get; set; }

        public short get_BarFontBold(short index) { return Get((short)0, "BarFontBold", index); }
        public short get_BarFontName(short index) { return Get((short)0, "BarFontName", index); }
        public void set_BarFontName(short index, short param0) { Set(param0, "BarFontName", index); }
        public short get_BarFontSizePercent(short index) { return Get((short)0, "BarFontSizePercent", index); }
        public void set_BarFontSizePercent(short index, short param0) { Set(param0, "BarFontSizePercent", index); }
        public string get_BarName(short index) { return Get("", "BarName", index); }
        public void set_BarName(short index, string param0) { Set(param0, "BarName", index); }
        public short get_BarOffset(short index) { return Get((short)0, "BarOffset", index); }
        public void set_BarOffset(short index, short param0) { Set(param0, "BarOffset", index); }
        public short get_BarPattern(short index) { return Get((short)0, "BarPattern", index); }
        public void set_BarPattern(short index, short param0) { Set(param0, "BarPattern", index); }
        public short get_BarSize(short index) { return Get((short)0, "BarSize", index); }
        public void set_BarSize(short index, short param0) { Set(param0, "BarSize", index); }
        public short get_BarTextClip(short index) { return Get((short)0, "BarTextClip", index); }
        public void set_BarTextClip(short index, short param0) { Set(param0, "BarTextClip", index); }
        public short get_BarTextField(short index) { return Get((short)0, "BarTextField", index); }
        public void set_BarTextField(short index, short param0) { Set(param0, "BarTextField", index); }
        public string get_BarTextFormat(short index) { return Get("", "BarTextFormat", index); }
        public void set_BarTextFormat(short index, string param0) { Set(param0, "BarTextFormat", index); }
        public short get_BarTextPosition(short index) { return Get((short)0, "BarTextPosition", index); }
        public void set_BarTextPosition(short index, short param0) { Set(param0, "BarTextPosition", index); }
        public string get_MonthNameStrings(short monthIndex, short stringType) { return Get("", "MonthNameStrings", monthIndex, stringType); }
        public void set_MonthNameStrings(short monthIndex, short stringType, string param0) { Set(param0, "MonthNameStrings", monthIndex, stringType); }
        public string get_QuarterNameStrings(short quarterIndex) { return Get("", "QuarterNameStrings", quarterIndex); }
        public void set_QuarterNameStrings(short quarterIndex, string param0) { Set(param0, "QuarterNameStrings", quarterIndex); }
        public short get_ResFontBold(short index) { return Get((short)0, "ResFontBold", index); }
        public void set_ResFontBold(short index, short param0) { Set(param0, "ResFontBold", index); }
        public short get_ResFontItalic(short index) { return Get((short)0, "ResFontItalic", index); }
        public void set_ResFontItalic(short index, short param0) { Set(param0, "ResFontItalic", index); }
        public short get_ResFontName(short index) { return Get((short)0, "ResFontName", index); }
        public void set_ResFontName(short index, short param0) { Set(param0, "ResFontName", index); }
        public short get_ResFontSizePercent(short index) { return Get((short)0, "ResFontSizePercent", index); }
        public void set_ResFontSizePercent(short index, short param0) { Set(param0, "ResFontSizePercent", index); }
        public short get_TBBar(short index) { return Get((short)0, "TBBar", index); }
        public void set_TBBar(short index, short param0) { Set(param0, "TBBar", index); }
        public string get_TBBeg(short index) { return Get("", "TBBeg", index); }
        public void set_TBBeg(short index, string param0) { Set(param0, "TBBeg", index); }
        public short get_TBColAlignment(short index) { return Get((short)0, "TBColAlignment", index); }
        public void set_TBColAlignment(short index, short param0) { Set(param0, "TBColAlignment", index); }
        public short get_TBColEditable(short index) { return Get((short)0, "TBColEditable", index); }
        public void set_TBColEditable(short index, short param0) { Set(param0, "TBColEditable", index); }
        public short get_TBColField(short index) { return Get((short)0, "TBColField", index); }
        public void set_TBColField(short index, short param0) { Set(param0, "TBColField", index); }
        public string get_TBColFormat(short index) { return Get("", "TBColFormat", index); }
        public void set_TBColFormat(short index, string param0) { Set(param0, "TBColFormat", index); }
        public short get_TBColFrozen(short index) { return Get((short)0, "TBColFrozen", index); }
        public void set_TBColFrozen(short index, short param0) { Set(param0, "TBColFrozen", index); }
        public string get_TBColLabel(short index) { return Get("", "TBColLabel", index); }
        public void set_TBColLabel(short index, string param0) { Set(param0, "TBColLabel", index); }
        public short get_TBColResizable(short index) { return Get((short)0, "TBColResizable", index); }
        public void set_TBColResizable(short index, short param0) { Set(param0, "TBColResizable", index); }
        public short get_TBColVisible(short index) { return Get((short)0, "TBColVisible", index); }
        public void set_TBColVisible(short index, short param0) { Set(param0, "TBColVisible", index); }
        public short get_TBColWidth(short index) { return Get((short)0, "TBColWidth", index); }
        public void set_TBColWidth(short index, short param0) { Set(param0, "TBColWidth", index); }
        public string get_TBEnd(short index) { return Get("", "TBEnd", index); }
        public void set_TBEnd(short index, string param0) { Set(param0, "TBEnd", index); }
        public short get_TBGroup(short index) { return Get((short)0, "TBGroup", index); }
        public void set_TBGroup(short index, short param0) { Set(param0, "TBGroup", index); }
        public short get_TBResource(short index) { return Get((short)0, "TBResource", index); }
        public void set_TBResource(short index, short param0) { Set(param0, "TBResource", index); }
        public string get_TBUser1(short index) { return Get("", "TBUser1", index); }
        public void set_TBUser1(short index, string param0) { Set(param0, "TBUser1", index); }
        public string get_TBUser2(short index) { return Get("", "TBUser2", index); }
        public void set_TBUser2(short index, string param0) { Set(param0, "TBUser2", index); }
        public string get_TBUser3(short index) { return Get("", "TBUser3", index); }
        public void set_TBUser3(short index, string param0) { Set(param0, "TBUser3", index); }
        public string get_TBUser4(short index) { return Get("", "TBUser4", index); }
        public uint get_TSBackColor(short index) { return Get(0u, "TSBackColor", index); }
        public void set_TSBackColor(short index, uint param0) { Set(param0, "TSBackColor", index); }
        public short get_TSBevel(short index) { return Get((short)0, "TSBevel", index); }
        public void set_TSBevel(short index, short param0) { Set(param0, "TSBevel", index); }
        public string get_TSDateTimeBeg(short index) { return Get("", "TSDateTimeBeg", index); }
        public void set_TSDateTimeBeg(short index, string param0) { Set(param0, "TSDateTimeBeg", index); }
        public string get_TSDateTimeEnd(short index) { return Get("", "TSDateTimeEnd", index); }
        public void set_TSDateTimeEnd(short index, string param0) { Set(param0, "TSDateTimeEnd", index); }
        public string get_TSDateTimeView(short index) { return Get("", "TSDateTimeView", index); }
        public void set_TSDateTimeView(short index, string param0) { Set(param0, "TSDateTimeView", index); }
        public uint get_TSGridColor(short index) { return Get(0u, "TSGridColor", index); }
        public void set_TSGridColor(short index, uint param0) { Set(param0, "TSGridColor", index); }
        public short get_TSGridThickness(short index) { return Get((short)0, "TSGridThickness", index); }
        public void set_TSGridThickness(short index, short param0) { Set(param0, "TSGridThickness", index); }
        public short get_TSMajor(short index) { return Get((short)0, "TSMajor", index); }
        public void set_TSMajor(short index, short param0) { Set(param0, "TSMajor", index); }
        public short get_TSMajorCount(short index) { return Get((short)0, "TSMajorCount", index); }
        public void set_TSMajorCount(short index, short param0) { Set(param0, "TSMajorCount", index); }
        public short get_TSMajorFontBold(short index) { return Get((short)0, "TSMajorFontBold", index); }
        public void set_TSMajorFontBold(short index, short param0) { Set(param0, "TSMajorFontBold", index); }
        public uint get_TSMajorFontColor(short index) { return Get(0u, "TSMajorFontColor", index); }
        public void set_TSMajorFontColor(short index, uint param0) { Set(param0, "TSMajorFontColor", index); }
        public short get_TSMajorFontItalic(short index) { return Get((short)0, "TSMajorFontItalic", index); }
        public void set_TSMajorFontItalic(short index, short param0) { Set(param0, "TSMajorFontItalic", index); }
        public short get_TSMajorFontName(short index) { return Get((short)0, "TSMajorFontName", index); }
        public void set_TSMajorFontName(short index, short param0) { Set(param0, "TSMajorFontName", index); }
        public short get_TSMajorFontOrient(short index) { return Get((short)0, "TSMajorFontOrient", index); }
        public void set_TSMajorFontOrient(short index, short param0) { Set(param0, "TSMajorFontOrient", index); }
        public short get_TSMajorFontSizePercent(short index) { return Get((short)0, "TSMajorFontSizePercent", index); }
        public void set_TSMajorFontSizePercent(short index, short param0) { Set(param0, "TSMajorFontSizePercent", index); }
        public short get_TSMajorPercent(short index) { return Get((short)0, "TSMajorPercent", index); }
        public void set_TSMajorPercent(short index, short param0) { Set(param0, "TSMajorPercent", index); }
        public short get_TSMinorFontBold(short index) { return Get((short)0, "TSMinorFontBold", index); }
        public void set_TSMinorFontBold(short index, short param0) { Set(param0, "TSMinorFontBold", index); }
        public short get_TSMinorFontItalic(short index) { return Get((short)0, "TSMinorFontItalic", index); }
        public void set_TSMinorFontItalic(short index, short param0) { Set(param0, "TSMinorFontItalic", index); }
        public short get_TSMinorFontOrient(short index) { return Get((short)0, "TSMinorFontOrient", index); }
        public void set_TSMinorFontOrient(short index, short param0) { Set(param0, "TSMinorFontOrient", index); }
        public void set_TSMinorFontSizePercent(short index, short param0) { Set(param0, "TSMinorFontSizePercent", index); }
        public short get_TSMinorFormat(short index) { return Get((short)0, "TSMinorFormat", index); }
        public void set_TSMinorFormat(short index, short param0) { Set(param0, "TSMinorFormat", index); }
        public short get_TSMinorGrid(short index) { return Get((short)0, "TSMinorGrid", index); }
        public void set_TSMinorGrid(short index, short param0) { Set(param0, "TSMinorGrid", index); }
        public short get_TSNumMinorTicks(short index) { return Get((short)0, "TSNumMinorTicks", index); }
        public void set_TSNumMinorTicks(short index, short param0) { Set(param0, "TSNumMinorTicks", index); }
        public uint get_TSRulerColor(short index) { return Get(0u, "TSRulerColor", index); }
        public void set_TSRulerColor(short index, uint param0) { Set(param0, "TSRulerColor", index); }
        public short get_TSRulerLarge(short index) { return Get((short)0, "TSRulerLarge", index); }
        public void set_TSRulerLarge(short index, short param0) { Set(param0, "TSRulerLarge", index); }
        public short get_TSRulerSmall(short index) { return Get((short)0, "TSRulerSmall", index); }
        public void set_TSRulerSmall(short index, short param0) { Set(param0, "TSRulerSmall", index); }
        public short get_TSSize(short index) { return Get((short)0, "TSSize", index); }
        public void set_TSSize(short index, short param0) { Set(param0, "TSSize", index); }
        public short get_TSSizeToTick(short index) { return Get((short)0, "TSSizeToTick", index); }
        public void set_TSSizeToTick(short index, short param0) { Set(param0, "TSSizeToTick", index); }
        public short get_TSThumbWindow(short index) { return Get((short)0, "TSThumbWindow", index); }
        public void set_TSThumbWindow(short index, short param0) { Set(param0, "TSThumbWindow", index); }
        public string get_TimeUnitStrings(short timeUnitIndex) { return Get("", "TimeUnitStrings", timeUnitIndex); }
        public void set_TimeUnitStrings(short timeUnitIndex, string param0) { Set(param0, "TimeUnitStrings", timeUnitIndex); }
        public string get_WeekDayStrings(short weekIndex, short stringType) { return Get("", "WeekDayStrings", weekIndex, stringType); }
        public void set_WeekDayStrings(short weekIndex, short stringType, string param0) { Set(param0, "WeekDayStrings", weekIndex, stringType); }

        public short get_BarAdjustable(short index) { return Get((short)1, "BarAdjustable", index); }
        public void set_BarAdjustable(short index, short param0) { Set(param0, "BarAdjustable", index); }
        public uint get_BarColor(short index) { return Get(Ole(Color.SteelBlue), "BarColor", index); }
        public void set_BarColor(short index, uint param0) { Set(param0, "BarColor", index); }
        public uint get_BarFontColor(short index) { return Get(Ole(Color.White), "BarFontColor", index); }
        public void set_BarFontColor(short index, uint param0) { Set(param0, "BarFontColor", index); }

        /// <summary>The block's length, TBEnd less TBBeg; setting it moves TBEnd.</summary>
        public string get_TBDur(short index)
        {
            DateTime? beg = ToDate(get_TBBeg(index)), end = ToDate(get_TBEnd(index));
            return beg.HasValue && end.HasValue ? (end.Value - beg.Value).ToString("c", CultureInfo.InvariantCulture) : "";
        }

        public void set_TBDur(short index, string param0)
        {
            set_TBEnd(index, DateText(ToDate(get_TBBeg(index)).Value + TimeSpan.Parse(param0, CultureInfo.InvariantCulture)));
        }

        /// <summary>The resources, as text: one a line.</summary>
        public string ResLoad
        {
            get { return string.Join("\r\n", resources); }
            set { resources.Clear(); resources.AddRange(Lines(value)); Invalidate(); }
        }

        public string ResSave { get { return ResLoad; } set { ResLoad = value; } }

        public short ResMax
        {
            get { return (short)resources.Count; }
            set
            {
                while (resources.Count < value) resources.Add("");
                if (resources.Count > value) resources.RemoveRange(value, resources.Count - value);
                Invalidate();
            }
        }

        private string ResName(int resource) { return resources[resource - 1].Split('\t')[0]; }

        private bool HasBlocks(short resource)
        {
            for (short i = 1; i <= TBMax; i++)
                if (get_TBBeg(i) != "" && get_TBResource(i) == resource) return true;
            return false;
        }

        /// <summary>Setting it (non-zero) puts an empty resource before this one; the blocks below move down.</summary>
        public short get_ResInsert(short index) { return 0; }
        public void set_ResInsert(short index, short param0)
        {
            if (param0 == 0) return;
            resources.Insert(index - 1, "");
            for (short i = 1; i <= TBMax; i++)
                if (get_TBResource(i) >= index) values[Key("TBResource", new[] { i })] = (short)(get_TBResource(i) + 1);
            Invalidate();
        }

        /// <summary>Setting it (non-zero) takes the resource out with its blocks; the blocks below move up.</summary>
        public short get_ResDelete(short index) { return 0; }
        public void set_ResDelete(short index, short param0)
        {
            if (param0 == 0) return;
            TBClearRes = index;
            resources.RemoveAt(index - 1);
            for (short i = 1; i <= TBMax; i++)
                if (get_TBResource(i) > index) values[Key("TBResource", new[] { i })] = (short)(get_TBResource(i) - 1);
            Invalidate();
        }

        /// <summary>A resource is empty with no text and no blocks; setting it (non-zero) empties it.</summary>
        public short get_ResIsEmpty(short index) { return (short)(resources[index - 1] == "" && !HasBlocks(index) ? 1 : 0); }
        public void set_ResIsEmpty(short index, short param0)
        {
            if (param0 == 0) return;
            resources[index - 1] = "";
            TBClearRes = index;
        }

        public short ResNextEmpty
        {
            get
            {
                for (short r = 1; r <= ResMax; r++)
                    if (get_ResIsEmpty(r) != 0) return r;
                return 0;
            }
            set { throw new NotSupportedException("ResNextEmpty is read-only"); }
        }

        public void ResClear()
        {
            resources.Clear();
            TBClear();
        }

        public short ResourceNum(string name)
        {
            for (int r = 1; r <= resources.Count; r++)
                if (ResName(r) == name) return (short)r;
            return 0;
        }

        /// <summary>The time blocks, as text: one a line, block 1 first (an empty line for an empty block).</summary>
        public string TBLoad
        {
            get
            {
                List<string> lines = new List<string>();
                for (short i = 1; i <= TBMax; i++)
                {
                    short b = i;
                    lines.Add(get_TBBeg(b) == "" ? "" : string.Join("\t", Array.ConvertAll(blockFields, f => Convert.ToString(Get<object>("", f, b), CultureInfo.InvariantCulture))));
                }
                return string.Join("\r\n", lines).TrimEnd('\r', '\n');
            }
            set
            {
                TBClear();
                string[] lines = Lines(value);
                for (short i = 1; i <= lines.Length; i++)
                {
                    string[] fields = lines[i - 1].Split('\t');
                    for (int f = 0; f < fields.Length && f < blockFields.Length; f++)
                        if (fields[f] != "") values[Key(blockFields[f], new[] { i })] = f == 0 || f == 3 || f == 4 ? (object)short.Parse(fields[f], CultureInfo.InvariantCulture) : fields[f];
                }
                Invalidate();
            }
        }

        public string TBSave { get { return TBLoad; } set { TBLoad = value; } }

        private void ClearBlock(short block)
        {
            foreach (string f in blockFields) values.Remove(Key(f, new[] { block }));
        }

        public void TBClear()
        {
            for (short i = 1; i <= TBMax; i++) ClearBlock(i);
            Invalidate();
        }

        /// <summary>Setting it clears the blocks of that resource.</summary>
        public short TBClearRes
        {
            get { return Get((short)0, "TBClearRes"); }
            set
            {
                for (short i = 1; i <= TBMax; i++)
                    if (get_TBResource(i) == value) ClearBlock(i);
                Set(value, "TBClearRes");
            }
        }

        /// <summary>The first block without a beginning, 0 when all TBMax are used.</summary>
        public short TBNextEmpty
        {
            get
            {
                for (short i = 1; i <= TBMax; i++)
                    if (get_TBBeg(i) == "") return i;
                return 0;
            }
            set { throw new NotSupportedException("TBNextEmpty is read-only"); }
        }

        public short FontNum(string fontName)
        {
            if (!fonts.Contains(fontName)) fonts.Add(fontName);
            return (short)fonts.IndexOf(fontName);
        }

        public string FontName(short fontNum) { return fontNum >= 0 && fontNum < fonts.Count ? fonts[fontNum] : ""; }

        public void AboutBox() { MessageBox.Show("Scheduler control (stand-in)", "About"); }

        private int RowHeight { get { return Font.Height + 8; } }
        private DateTime ViewFrom { get { return ToDate(get_TSDateTimeView(0)) ?? ToDate(get_TSDateTimeBeg(0)) ?? DateTime.Today; } }

        private double MinutesPerPixel
        {
            get
            {
                DateTime from = ViewFrom;
                DateTime? to = ToDate(get_TSDateTimeEnd(0));
                return ((to > from ? to.Value : from.AddDays(7)) - from).TotalMinutes / Math.Max(Width - ResWidth, 1);
            }
        }

        private int X(DateTime t) { return ResWidth + (int)Math.Max(-10000, Math.Min(10000, (t - ViewFrom).TotalMinutes / MinutesPerPixel)); }
        private DateTime TimeAt(int x) { return ViewFrom.AddMinutes((x - ResWidth) * MinutesPerPixel); }

        private Rectangle BarRect(short block)
        {
            DateTime? beg = ToDate(get_TBBeg(block)), end = ToDate(get_TBEnd(block));
            short row = get_TBResource(block);
            if (!beg.HasValue || row < 1 || row > ResMax) return Rectangle.Empty;
            int x1 = X(beg.Value), x2 = Math.Max(X(end ?? beg.Value), x1 + 2);
            return new Rectangle(x1, ResHdrHeight + (row - 1) * RowHeight + 3, x2 - x1, RowHeight - 6);
        }

        /// <summary>The block at the point (timeBlock, 0 for none) and the part hit: 1 beginning, 2 middle, 3 end, 0 none.</summary>
        public short PointToBar(short x, short y, ref short timeBlock)
        {
            for (short i = TBMax; i >= 1; i--)
            {
                Rectangle r = BarRect(i);
                if (!r.Contains(x, y)) continue;
                timeBlock = i;
                int edge = Math.Min(5, r.Width / 3);
                return (short)(x < r.Left + edge ? 1 : x >= r.Right - edge ? 3 : 2);
            }
            timeBlock = 0;
            return 0;
        }

        public short PointToResource(short x, short y)
        {
            int row = y < ResHdrHeight ? 0 : (y - ResHdrHeight) / RowHeight + 1;
            return (short)(row <= ResMax ? row : 0);
        }

        public short ResourceToPoint(short resource, ref short x, ref short y)
        {
            if (resource < 1 || resource > ResMax) return 0;
            x = 0;
            y = (short)(ResHdrHeight + (resource - 1) * RowHeight);
            return 1;
        }

        /// <summary>No legend is drawn.</summary>
        public short PointToLegend(short x, short y) { return 0; }
        public short LegendToPoint(short legend, ref short x, ref short y) { return 0; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!redraw) return;
            Graphics g = e.Graphics;
            int w = ResWidth, h = ResHdrHeight, rh = RowHeight;
            StringFormat left = new StringFormat { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap };
            Brush text = new SolidBrush(FromOle(ResHdrFontColor));
            Pen grid = new Pen(FromOle(SchedGridColor)), resGrid = new Pen(FromOle(ResGridColor));
            g.FillRectangle(new SolidBrush(FromOle(SchedBackColor)), w, h, Width - w, Height - h);
            g.FillRectangle(new SolidBrush(FromOle(ResHdrBackColor)), 0, 0, w, Height);
            g.FillRectangle(new SolidBrush(FromOle(ResHdrBackColor)), w, 0, Width - w, h);
            g.DrawString(Caption ?? "", Font, text, new RectangleF(4, 0, w - 4, h), left);
            double pixelsPerDay = 1440 / MinutesPerPixel;
            int step = (int)Math.Max(1, Math.Ceiling(70 / pixelsPerDay));
            for (DateTime d = ViewFrom.Date; X(d) < Width; d = d.AddDays(step))
            {
                g.DrawLine(grid, X(d), 0, X(d), Height);
                g.DrawString(d.ToString("ddd d MMM", CultureInfo.CurrentCulture), Font, text, new RectangleF(X(d) + 2, 0, (float)(pixelsPerDay * step) - 2, h), left);
            }
            for (int r = 1; r <= ResMax; r++)
            {
                g.DrawString(ResName(r), Font, text, new RectangleF(4, h + (r - 1) * rh, w - 4, rh), left);
                g.DrawLine(resGrid, 0, h + r * rh, Width, h + r * rh);
            }
            g.DrawLine(resGrid, 0, h, Width, h);
            g.DrawLine(resGrid, w, 0, w, Height);
            for (short i = 1; i <= TBMax; i++)
            {
                Rectangle bar = BarRect(i);
                if (bar.IsEmpty) continue;
                short kind = get_TBBar(i);
                g.FillRectangle(new SolidBrush(FromOle(get_BarColor(kind))), bar);
                g.DrawRectangle(Pens.Black, bar);
                g.DrawString(get_TBUser1(i), Font, new SolidBrush(FromOle(get_BarFontColor(kind))), bar, left);
            }
        }

        private static short Buttons(MouseButtons b)
        {
            return (short)(((b & MouseButtons.Left) != 0 ? 1 : 0) | ((b & MouseButtons.Right) != 0 ? 2 : 0) | ((b & MouseButtons.Middle) != 0 ? 4 : 0));
        }

        private static short Shift { get { return (short)((int)ModifierKeys >> 16); } }

        /// <summary>A click: the event of the part under the mouse; a left press on an adjustable bar starts a drag.</summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            Raise("MouseDown", Buttons(e.Button), Shift, e.X, e.Y);
            string kind = (e.Button == MouseButtons.Right ? "Right" : "") + (e.Clicks > 1 ? "Double" : "Single") + "Click";
            short block = 0, zone = PointToBar((short)e.X, (short)e.Y, ref block), row = PointToResource((short)e.X, (short)e.Y);
            if (zone > 0)
            {
                Raise(new[] { "", "BarBeg", "BarMid", "BarEnd" }[zone] + kind, block);
                Raise("Bar" + kind, block);
                if (e.Button == MouseButtons.Left && get_BarAdjustable(get_TBBar(block)) != 0)
                {
                    dragBlock = block;
                    dragZone = zone;
                    dragX = e.X;
                }
            }
            else if (e.X < ResWidth && row > 0)
            {
                ResCurrentRow = row;
                ResCurrentCol = 1;
                Raise("Cell" + kind, row, (short)1);
            }
            else if (e.X < ResWidth && e.Y < ResHdrHeight) Raise("ResHdr" + kind, (short)1);
            else if (e.Y < ResHdrHeight) Raise("TS0Major" + kind, DateText(TimeAt(e.X).Date), (short)(TimeAt(e.X).Date - ViewFrom.Date).TotalDays);
            else Raise("SchedBack" + kind, DateText(TimeAt(e.X)), (short)e.X, (short)e.Y);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            Raise("MouseMove", Buttons(e.Button), Shift, e.X, e.Y);
        }

        /// <summary>The end of a drag: the bar's beginning (zone 1), whole bar (2) or end (3) moves.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            Raise("MouseUp", Buttons(e.Button), Shift, e.X, e.Y);
            short block = dragBlock, zone = dragZone;
            dragBlock = 0;
            double minutes = Math.Round((e.X - dragX) * MinutesPerPixel / 15) * 15;
            if (block == 0 || minutes == 0) return;
            Raise("TBChangeBegin", block, zone);
            if (zone < 3) Move("TBBeg", block, minutes);
            if (zone > 1) Move("TBEnd", block, minutes);
            if (zone != 2) Raise("TBDurChanged", block, get_TBDur(block));
            Raise("TBChanged", block);
        }

        /// <summary>Moves the block's TBBeg or TBEnd and tells the sinks, which may change the new value.</summary>
        private void Move(string field, short block, double minutes)
        {
            string moved = DateText(ToDate(Get("", field, block)).Value.AddMinutes(minutes));
            Set(moved, field, block);
            Set(Raise(field + "Changed", block, moved)[1], field, block);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            Raise("KeyDown", (short)e.KeyCode, Shift);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if ((short)Raise("KeyPress", (short)e.KeyChar)[0] == 0) e.Handled = true;
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            Raise("KeyUp", (short)e.KeyCode, Shift);
        }
    }
}
