/*
 * Outer band styles run from 0 to 2, and _MAX repeats RAISED's 2 as the upper bound.
 */
namespace TalsaZa
{
    public enum EfxShapeOuterBandStyleConstants
    {
        EFX_SHAPE_OUTERSTYLE_NONE = 0,
        EFX_SHAPE_OUTERSTYLE_INSET = 1,
        EFX_SHAPE_OUTERSTYLE_RAISED = 2,
        EFX_SHAPE_OUTERSTYLE_MAX = 2
    }
}
