/*
 * Lists int codes 0 to 10 for display modes, with ResView at 0 followed by horizontal and vertical
 * pairs.
 */
namespace SCHEDOCXLib
{
    public enum DisplayModeConstants: int
    {
        DisplayMode_ResView = 0,
        /// <summary>
        /// Each Horz value is odd and its Vert partner is the next even number.
        /// </summary>
        DisplayMode_YearlyHorz = 1,
        DisplayMode_YearlyVert = 2,
        DisplayMode_MonthlyHorz = 3,
        DisplayMode_MonthlyVert = 4,
        DisplayMode_WeeklyHorz = 5,
        DisplayMode_WeeklyVert = 6,
        DisplayMode_DailyHorz = 7,
        DisplayMode_DailyVert = 8,
        DisplayMode_CalendarHorz = 9,
        DisplayMode_CalendarVert = 10,
    }
}
