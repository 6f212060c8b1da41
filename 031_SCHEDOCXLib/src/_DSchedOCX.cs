/*
 * Declares, for .NET callers, the COM dispatch interface of the scheduler control: plain settings
 * appear as C# properties, indexed settings as get_/set_ method pairs, and the rest as methods.
 * Because of InterfaceIsIDispatch, the runtime routes every call through the control's IDispatch
 * implementation rather than a vtable. An interface holds no state, so every value read or written
 * here lives in the control itself. This declaration sets no order between calls.
 */
namespace SCHEDOCXLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The scheduler control's dispatch interface: its properties (colours as OLE colours), its
    /// indexed properties as get_/set_ pairs, and its methods, as AxSCHEDOCXLib.AxSchedOCX calls them.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DSchedOCX
    {
        void AboutBox();
        uint BackColor { get; set; }
        string BarMoveTextFormat { get; set; }
        /// <summary>
        /// BarsMax and the other counts, sizes and positions typed short, like every index
        /// parameter in this interface, are limited to -32768 through 32767; casting a larger int
        /// in an unchecked context wraps it, so 40000 arrives as -25536.
        /// </summary>
        short BarsMax { get; set; }
        uint BevelHighlightColor { get; set; }
        uint BevelShadowColor { get; set; }
        short BevelWidth { get; set; }
        short BorderStyle { get; set; }
        string Caption { get; set; }
        uint CurrentTimeColor { get; set; }
        bool CurrentTimeLine { get; set; }
        string DefaultDateTimeFormat { get; set; }
        string DefaultDurationFormat { get; set; }
        DisplayModeConstants DisplayMode { get; set; }
        short DoubleClickDivide { get; set; }
        /// <summary>
        /// The font-name properties of this interface (ResHdrFontName, TBFontName, the indexed
        /// BarFontName and others) are typed short, not string; these two methods are the only
        /// members whose signatures pair such a short font number with a string name, one in each
        /// direction.
        /// </summary>
        string FontName(short fontNum);
        short FontNum(string fontName);
        uint GridMajorColor { get; set; }
        short GridMajorThickness { get; set; }
        short HInstance { get; set; }
        uint LegendBackColor { get; set; }
        BevelConstants LegendBevel { get; set; }
        short LegendLineHeight { get; set; }
        LegendPosConstants LegendPosition { get; set; }
        bool LegendResize { get; set; }
        short LegendSelection { get; set; }
        short LegendSize { get; set; }
        string LegendTitle { get; set; }
        /// <summary>
        /// x and y are passed by reference, so the caller must supply variables and the control may
        /// write into them, in addition to the short it returns; PointToLegend below has the
        /// reverse shape, taking a point by value and returning a short.
        /// </summary>
        short LegendToPoint(short legend, ref short x, ref short y);
        LegendTypeConstants LegendType { get; set; }
        short LegendView { get; set; }
        uint MonthNonNumColor { get; set; }
        short MonthNonNumSize { get; set; }
        uint MonthNumColor { get; set; }
        short MonthNumSize { get; set; }
        /// <summary>
        /// Only timeBlock is by reference here while x and y are by value, so the point goes in
        /// unchanged and the control may hand back a second result in timeBlock alongside the short
        /// return value.
        /// </summary>
        short PointToBar(short x, short y, ref short timeBlock);
        short PointToLegend(short x, short y);
        short PointToResource(short x, short y);
        /// <summary>
        /// Print layout values are float while the on-screen sizes in this interface are short, so
        /// they can take fractional values; this interface does not fix their unit.
        /// </summary>
        float PrintBottomMargin { get; set; }
        short PrintChart { get; set; }
        PrintHdrFtrTypeConstants PrintFooter { get; set; }
        float PrintFooterHeight { get; set; }
        string PrintFooterText { get; set; }
        float PrintFooterTextHeight { get; set; }
        PrintHdrFtrTypeConstants PrintHeader { get; set; }
        float PrintHeaderHeight { get; set; }
        string PrintHeaderText { get; set; }
        float PrintHeaderTextHeight { get; set; }
        float PrintHeight { get; set; }
        float PrintLeftMargin { get; set; }
        float PrintRightMargin { get; set; }
        short PrintScreen { get; set; }
        bool PrintShowDialog { get; set; }
        float PrintTopMargin { get; set; }
        float PrintWidth { get; set; }
        bool ProcessTab { get; set; }
        string PropertyLoad { get; set; }
        string PropertySave { get; set; }
        bool Redraw { get; set; }
        BevelConstants ResBevel { get; set; }
        void ResClear();
        short ResColMax { get; set; }
        short ResCurrentCol { get; set; }
        short ResCurrentRow { get; set; }
        uint ResGridColor { get; set; }
        short ResGridThickness { get; set; }
        uint ResHdrBackColor { get; set; }
        BevelConstants ResHdrBevel { get; set; }
        bool ResHdrFontBold { get; set; }
        uint ResHdrFontColor { get; set; }
        bool ResHdrFontItalic { get; set; }
        short ResHdrFontName { get; set; }
        short ResHdrFontSizePercent { get; set; }
        uint ResHdrGridColor { get; set; }
        short ResHdrGridThickness { get; set; }
        short ResHdrHeight { get; set; }
        bool ResHdrResize { get; set; }
        bool ResLineResize { get; set; }
        string ResLoad { get; set; }
        short ResMax { get; set; }
        short ResNextEmpty { get; set; }
        string ResSave { get; set; }
        short ResSort { get; set; }
        uint ResUnusedBackColor { get; set; }
        short ResView { get; set; }
        short ResWidth { get; set; }
        bool ResWidthResize { get; set; }
        /// <summary>
        /// ResourceNum takes a name and returns a short; ResourceToPoint has the same shape as
        /// LegendToPoint, with x and y by reference, and PointToResource above has the reverse
        /// shape.
        /// </summary>
        short ResourceNum(string name);
        short ResourceToPoint(short resource, ref short x, ref short y);
        uint SchedBackColor { get; set; }
        BevelConstants SchedBevel { get; set; }
        uint SchedGridColor { get; set; }
        short SchedGridThickness { get; set; }
        uint ScrollBarColor { get; set; }
        short ScrollBarWidth { get; set; }
        uint TBBackColor { get; set; }
        BevelConstants TBBevel { get; set; }
        void TBClear();
        short TBClearRes { get; set; }
        short TBColMax { get; set; }
        bool TBFontBold { get; set; }
        uint TBFontColor { get; set; }
        bool TBFontItalic { get; set; }
        short TBFontName { get; set; }
        short TBFontSizePercent { get; set; }
        uint TBGridColor { get; set; }
        uint TBHdrBackColor { get; set; }
        BevelConstants TBHdrBevel { get; set; }
        uint TBHdrGridColor { get; set; }
        short TBHdrHeight { get; set; }
        short TBHeight { get; set; }
        short TBLineHeight { get; set; }
        string TBLoad { get; set; }
        short TBMax { get; set; }
        short TBNextEmpty { get; set; }
        string TBSave { get; set; }
        short TBView { get; set; }
        short TBWidth { get; set; }
        short WeekBeginning { get; set; }
        /// <summary>
        /// From here the indexed getters run in alphabetical order, with the setters listed after
        /// hWnd, so a value's get_ and set_ sit far apart. Every get_/set_ pair agrees in value
        /// type, such as uint for BarColor and string for BarName. Yes/no-looking indexed values
        /// such as BarAdjustable and ResFontBold are short, not bool like ResHdrFontBold, and this
        /// interface fixes no numbers for them.
        /// </summary>
        short get_BarAdjustable(short index);
        uint get_BarColor(short index);
        short get_BarFontBold(short index);
        uint get_BarFontColor(short index);
        short get_BarFontName(short index);
        short get_BarFontSizePercent(short index);
        string get_BarName(short index);
        short get_BarOffset(short index);
        short get_BarPattern(short index);
        short get_BarSize(short index);
        short get_BarTextClip(short index);
        short get_BarTextField(short index);
        string get_BarTextFormat(short index);
        short get_BarTextPosition(short index);
        /// <summary>
        /// MonthNameStrings and WeekDayStrings take two indices, the item and a string type, while
        /// QuarterNameStrings and TimeUnitStrings take one.
        /// </summary>
        string get_MonthNameStrings(short monthIndex, short stringType);
        string get_QuarterNameStrings(short quarterIndex);
        short get_ResDelete(short index);
        short get_ResFontBold(short index);
        short get_ResFontItalic(short index);
        short get_ResFontName(short index);
        short get_ResFontSizePercent(short index);
        short get_ResInsert(short index);
        short get_ResIsEmpty(short index);
        /// <summary>
        /// The TB getters mix string values (TBBeg, TBEnd, TBDur and the TBUser entries) with short
        /// ones, so callers must use the type each signature gives rather than one type for the
        /// whole group.
        /// </summary>
        short get_TBBar(short index);
        string get_TBBeg(short index);
        short get_TBColAlignment(short index);
        short get_TBColEditable(short index);
        short get_TBColField(short index);
        string get_TBColFormat(short index);
        short get_TBColFrozen(short index);
        string get_TBColLabel(short index);
        short get_TBColResizable(short index);
        short get_TBColVisible(short index);
        short get_TBColWidth(short index);
        string get_TBDur(short index);
        string get_TBEnd(short index);
        short get_TBGroup(short index);
        short get_TBResource(short index);
        string get_TBUser1(short index);
        string get_TBUser2(short index);
        string get_TBUser3(short index);
        string get_TBUser4(short index);
        /// <summary>
        /// The TS entries mix uint colour values (TSBackColor, TSGridColor, TSMajorFontColor,
        /// TSRulerColor) with string date-time values and short settings; the colour ones use the
        /// same uint type as BackColor.
        /// </summary>
        uint get_TSBackColor(short index);
        short get_TSBevel(short index);
        string get_TSDateTimeBeg(short index);
        string get_TSDateTimeEnd(short index);
        string get_TSDateTimeView(short index);
        uint get_TSGridColor(short index);
        short get_TSGridThickness(short index);
        short get_TSMajor(short index);
        short get_TSMajorCount(short index);
        short get_TSMajorFontBold(short index);
        uint get_TSMajorFontColor(short index);
        short get_TSMajorFontItalic(short index);
        short get_TSMajorFontName(short index);
        short get_TSMajorFontOrient(short index);
        short get_TSMajorFontSizePercent(short index);
        short get_TSMajorPercent(short index);
        short get_TSMinorFontBold(short index);
        short get_TSMinorFontItalic(short index);
        short get_TSMinorFontOrient(short index);
        short get_TSMinorFormat(short index);
        short get_TSMinorGrid(short index);
        short get_TSNumMinorTicks(short index);
        uint get_TSRulerColor(short index);
        short get_TSRulerLarge(short index);
        short get_TSRulerSmall(short index);
        short get_TSSize(short index);
        short get_TSSizeToTick(short index);
        short get_TSThumbWindow(short index);
        string get_TimeUnitStrings(short timeUnitIndex);
        string get_WeekDayStrings(short weekIndex, short stringType);
        short hWnd { get; set; }
        /// <summary>
        /// Each setter takes its index first and the new value last as param0, so set_BarColor(3,
        /// c) is the write counterpart of get_BarColor(3), and param0 has the type its getter
        /// returns.
        /// </summary>
        void set_BarAdjustable(short index, short param0);
        void set_BarColor(short index, uint param0);
        void set_BarFontColor(short index, uint param0);
        void set_BarFontName(short index, short param0);
        void set_BarFontSizePercent(short index, short param0);
        void set_BarName(short index, string param0);
        void set_BarOffset(short index, short param0);
        void set_BarPattern(short index, short param0);
        void set_BarSize(short index, short param0);
        void set_BarTextClip(short index, short param0);
        void set_BarTextField(short index, short param0);
        void set_BarTextFormat(short index, string param0);
        void set_BarTextPosition(short index, short param0);
        /// <summary>
        /// Both indices come before the value, in the same order as get_MonthNameStrings, so the
        /// new text is always the third argument.
        /// </summary>
        void set_MonthNameStrings(short monthIndex, short stringType, string param0);
        void set_QuarterNameStrings(short quarterIndex, string param0);
        void set_ResDelete(short index, short param0);
        void set_ResFontBold(short index, short param0);
        void set_ResFontItalic(short index, short param0);
        void set_ResFontName(short index, short param0);
        void set_ResFontSizePercent(short index, short param0);
        void set_ResInsert(short index, short param0);
        void set_ResIsEmpty(short index, short param0);
        void set_TBBar(short index, short param0);
        void set_TBBeg(short index, string param0);
        void set_TBColAlignment(short index, short param0);
        void set_TBColEditable(short index, short param0);
        void set_TBColField(short index, short param0);
        void set_TBColFormat(short index, string param0);
        void set_TBColFrozen(short index, short param0);
        void set_TBColLabel(short index, string param0);
        void set_TBColResizable(short index, short param0);
        void set_TBColVisible(short index, short param0);
        void set_TBColWidth(short index, short param0);
        void set_TBDur(short index, string param0);
        void set_TBEnd(short index, string param0);
        void set_TBGroup(short index, short param0);
        void set_TBResource(short index, short param0);
        void set_TBUser1(short index, string param0);
        void set_TBUser2(short index, string param0);
        void set_TBUser3(short index, string param0);
        void set_TSBackColor(short index, uint param0);
        void set_TSBevel(short index, short param0);
        void set_TSDateTimeBeg(short index, string param0);
        void set_TSDateTimeEnd(short index, string param0);
        void set_TSDateTimeView(short index, string param0);
        void set_TSGridColor(short index, uint param0);
        void set_TSGridThickness(short index, short param0);
        void set_TSMajor(short index, short param0);
        void set_TSMajorCount(short index, short param0);
        void set_TSMajorFontBold(short index, short param0);
        void set_TSMajorFontColor(short index, uint param0);
        void set_TSMajorFontItalic(short index, short param0);
        void set_TSMajorFontName(short index, short param0);
        void set_TSMajorFontOrient(short index, short param0);
        void set_TSMajorFontSizePercent(short index, short param0);
        void set_TSMajorPercent(short index, short param0);
        void set_TSMinorFontBold(short index, short param0);
        void set_TSMinorFontItalic(short index, short param0);
        void set_TSMinorFontOrient(short index, short param0);
        void set_TSMinorFontSizePercent(short index, short param0);
        void set_TSMinorFormat(short index, short param0);
        void set_TSMinorGrid(short index, short param0);
        void set_TSNumMinorTicks(short index, short param0);
        void set_TSRulerColor(short index, uint param0);
        void set_TSRulerLarge(short index, short param0);
        void set_TSRulerSmall(short index, short param0);
        void set_TSSize(short index, short param0);
        void set_TSSizeToTick(short index, short param0);
        void set_TSThumbWindow(short index, short param0);
        void set_TimeUnitStrings(short timeUnitIndex, string param0);
        /// <summary>
        /// Same argument order as set_MonthNameStrings: weekIndex, then stringType, then the text
        /// as param0.
        /// </summary>
        void set_WeekDayStrings(short weekIndex, short stringType, string param0);
    }
}
