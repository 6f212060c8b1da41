/*
 * Gives int codes for legend content: resources at 0, bars at 1.
 */
namespace SCHEDOCXLib
{
    public enum LegendTypeConstants: int
    {
        LegendType_Resources = 0,
        LegendType_Bars = 1,
    }
}
