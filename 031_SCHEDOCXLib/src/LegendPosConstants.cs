/*
 * Gives int codes for legend placement: right 0, bottom 1, left 2, top 3.
 */
namespace SCHEDOCXLib
{
    public enum LegendPosConstants: int
    {
        LegendPos_Right = 0,
        LegendPos_Bottom = 1,
        LegendPos_Left = 2,
        LegendPos_Top = 3,
    }
}
