/*
 * Declares the option sets used across CalObjXLib, covering alignment, clock face and mode,
 * borders, 3D styles, calendar elements, headers, pointers and layout. Each is an int-backed enum
 * whose members all have explicit values, so reordering members does not change the stored
 * integers. Each type carries TypeLibType with FHidden, which hides it from type library browsers
 * when exported. Every enum has a member at 0, which is the value an unassigned field of that type
 * holds. None is marked [Flags], and a cast from any int compiles without a range check.
 */
using System;
using System.Runtime.InteropServices;

namespace CalObjXLib
{

    #region Enum Declarations

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AlignOverlayPictureHConstants
	{
		OverlayPictureHLeft = 0,
		OverlayPictureHCenter = 1,
		OverlayPictureHRight = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AlignOverlayPictureVConstants
	{
		OverlayPictureVTop = 0,
		OverlayPictureVCenter = 1,
		OverlayPictureVBottom = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AlignPictureHConstants
	{
		PictureHLeft = 0,
		PictureHCenter = 1,
		PictureHRight = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AlignPictureVConstants
	{
		PictureVTop = 0,
		PictureVCenter = 1,
		PictureVBottom = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AlignTextHConstants
	{
		TextHLeft = 0,
		TextHCenter = 1,
		TextHRight = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AlignTextVConstants
	{
		TextVTop = 0,
		TextVCenter = 1,
		TextVBottom = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AllowMoveHandConstants
	{
		NoMovement = 0,
		LeftButton = 1,
		RightButton = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AnalogFaceConstants
	{
		NoText = 0,
		FourRomanNumerals = 1,
		TwelveRomanNumerals = 2,
		FourArabicNumerals = 3,
		TwelveArabicNumerals = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AnalogTicksConstants
	{
		AnalogTicksNone = 0,
		AnalogTicksHour = 1,
		AnalogTicksMinute = 2,
		/// <summary>
		/// AnalogTicksBoth is numerically AnalogTicksHour | AnalogTicksMinute (1 | 2 = 3), so a
		/// bitwise combination of the two lands on this member even though the enum is not marked
		/// [Flags].
		/// </summary>
		AnalogTicksBoth = 3
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum AutoSizeConstants
	{
		AutoSizeNone = 0,
		AutoSizeTopParent = 1,
		AutoSizeBottomParent = 2,
		AutoSizeLeftParent = 3,
		AutoSizeRightParent = 4,
		AutoSizeFillParent = 5
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum BorderStyleConstants
	{
		None = 0,
		SingleLine = 1,
		Rounded = 2,
		Dash = 3,
		Dot = 4,
		DashDot = 5,
		DashDotDot = 6
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ClockModeConstants
	{
		ClockModeInternational = 0,
		ClockModeTwelveHour = 1,
		ClockModeTwentyFourHour = 2,
		ClockModeStopwatch = 3
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ClockStyleConstants
	{
		/// <summary>
		/// Default sits at 0, so default(ClockStyleConstants) is Default and not Digital or Analog.
		/// </summary>
		Default = 0,
		Digital = 1,
		Analog = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum DrawFocusRectConstants
	{
		Auto = 0,
		No = 1,
		AroundText = 2,
		AroundElement = 3
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum Element3DStylesConstants
	{
		Flat = 0,
		Lowered = 1,
		Raised = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ElementAlignPictureHConstants
	{
		ElementPictureHLeft = 0,
		ElementPictureHCenter = 1,
		ElementPictureHRight = 2,
		/// <summary>
		/// Values 0–2 match AlignPictureHConstants member for member, so casting between the two
		/// keeps Left, Center and Right. The values 3 and 4 have no counterpart in the three-member
		/// enum.
		/// </summary>
		ElementPictureHLeftText = 3,
		ElementPictureHRightText = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ElementAlignPictureVConstants
	{
		ElementPictureVTop = 0,
		ElementPictureVCenter = 1,
		ElementPictureVBottom = 2,
		/// <summary>
		/// Same shape as the horizontal set: 0–2 line up with AlignPictureVConstants, and 3 and 4
		/// exist only here.
		/// </summary>
		ElementPictureVTopText = 3,
		ElementPictureVBottomText = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ElementConstants
	{
		/// <summary>
		/// Members run contiguously from 0 to 11, so a value in that range always maps to a named
		/// member and anything outside it does not.
		/// </summary>
		ElementDefault = 0,
		ElementMonth = 1,
		ElementDays = 2,
		ElementYear = 3,
		ElementWeekdays = 4,
		ElementWeekdayIndex = 5,
		ElementDayIndex = 6,
		ElementDropDown = 7,
		ElementSelection = 8,
		ElementWeekNumbers = 9,
		ElementWeekNumberIndex = 10,
		ElementUnavailableDays = 11
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ElementTextStyleConstants
	{
		ElementTextDefault = 0,
		ElementTextNoCustom = 1,
		ElementTextCustomOnly = 2,
		ElementTextCustomPrecedes = 3,
		ElementTextCustomFollows = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum FirstDayOfWeekConstants
	{
		/// <summary>
		/// Only 0 and 1 are named; a cast such as (FirstDayOfWeekConstants)2 still compiles, and
		/// Enum.IsDefined returns false for it.
		/// </summary>
		Sunday = 0,
		Monday = 1
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum FormatConstants
	{
		/// <summary>
		/// Range = 4 follows the four period lengths, so a check like value &lt;= Yearly excludes
		/// it.
		/// </summary>
		Daily = 0,
		Weekly = 1,
		Monthly = 2,
		Yearly = 3,
		Range = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum GrayAreaStyleConstants
	{
		Solid = 0,
		Pinstripe = 1,
		ShowPrevNext = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum HandMappingConstants
	{
		Polar = 0,
		Cartesian = 1
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum HandPositionConstants
	{
		LowerRight = 0,
		LowerLeft = 1,
		UpperLeft = 2,
		UpperRight = 3
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum HeaderStyleConstants
	{
		HeaderStyleNone = 0,
		HeaderStyleOneLine = 1,
		HeaderStyleTwoLine = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum LeadZeroConstants
	{
		International = 0,
		NoLeadingZero = 1,
		LeadingZero = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum MonthHeaderStyleConstants
	{
		MonthHeaderNone = 0,
		MonthHeaderScroll = 1,
		MonthHeaderDropDown = 2,
		MonthHeaderSpeedScroll = 3
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum MousePointerConstants
	{
		PointerDefault = 0,
		PointerArrow = 1,
		PointerCross = 2,
		PointerIBeam = 3,
		PointerIcon = 4,
		PointerSize = 5,
		PointerSizeNESW = 6,
		PointerSizeNS = 7,
		PointerSizeNWSE = 8,
		PointerSizeEW = 9,
		PointerUpArrow = 10,
		PointerHourglass = 11,
		PointerNoDrop = 12,
		PointerArrowHourglass = 13,
		PointerArrowQuestion = 14,
		PointerSizeAll = 15,
		/// <summary>
		/// PointerCustom jumps to 99, leaving 16 through 98 unnamed. A check written as value &lt;=
		/// PointerSizeAll (15) would reject this member.
		/// </summary>
		PointerCustom = 99
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum MultiSelectConstants
	{
		MultiSelectNone = 0,
		MultiSelectSimple = 1,
		MultiSelectExtended = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum PictureStyleConstants
	{
		Align = 0,
		Stretch = 1,
		StretchProp = 2,
		Tile = 3
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum PictureWashConstants
	{
		PictureWashNone = 0,
		PictureWashTintWhite = 1,
		PictureWashTintBlack = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum PosterPictureStyleConstants
	{
		/// <summary>
		/// Numbering differs from PictureStyleConstants because PosterPictureAlignLeftwScroll takes
		/// 1. As a worked case, Stretch is 1 there while PosterPictureStretch is 2 here, so casting
		/// an int between the two enums shifts every member after Align.
		/// </summary>
		PosterPictureAlign = 0,
		PosterPictureAlignLeftwScroll = 1,
		PosterPictureStretch = 2,
		PosterPictureStretchProp = 3,
		PosterPictureTile = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ThreeDStylesConstants
	{
		ThreeDNone = 0,
		ThreeDLowered = 1,
		ThreeDRaised = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum ThreeDTextConstants
	{
		ThreeDTextNone = 0,
		ThreeDTextLowered = 1,
		ThreeDTextRaised = 2,
		ThreeDTextLoweredShading = 3,
		ThreeDTextRaisedShading = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum TimeScaleConstants
	{
		/// <summary>
		/// HHNNSS is the zero member and therefore the default. The single-unit scales follow at 1
		/// through 4.
		/// </summary>
		HHNNSS = 0,
		Hours = 1,
		Minutes = 2,
		Seconds = 3,
		Hundredths = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum WeekDayHdrConstants
	{
		WeekDayHdrNone = 0,
		WeekDayHdrOneLetter = 1,
		WeekDayHdrTwoLetters = 2,
		WeekDayHdrThreeLetters = 3,
		WeekDayHdrLongWord = 4
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum WeekNumberConstants
	{
		WeekNumbersNone = 0,
		WeekNumbersLeft = 1,
		WeekNumbersRight = 2
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum YearFormatStyleConstants
	{
		/// <summary>
		/// The suffix is not the stored value: Rows_6 is 4 and Rows_12 is 5. Code that needs a row
		/// count must map the member, because (int)YearFormatStyleConstants.Rows_6 gives 4, not 6.
		/// </summary>
		Rows_1 = 0,
		Rows_2 = 1,
		Rows_3 = 2,
		Rows_4 = 3,
		Rows_6 = 4,
		Rows_12 = 5
	};

    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public enum YearHeaderStyleConstants
	{
		/// <summary>
		/// Same values as MonthHeaderStyleConstants (None 0, Scroll 1, DropDown 2, SpeedScroll 3),
		/// so a cast between the two keeps the same names.
		/// </summary>
		YearHeaderNone = 0,
		YearHeaderScroll = 1,
		YearHeaderDropDown = 2,
		YearHeaderSpeedScroll = 3
	};

#endregion

}
