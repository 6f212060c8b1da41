/*
 * Inner band styles run from 0 to 2, and _MAX repeats RAISED's 2 as the upper bound.
 */
namespace TalsaZa
{
    public enum EfxShapeInnerBandStyleConstants
    {
        EFX_SHAPE_INNERSTYLE_NONE = 0,
        EFX_SHAPE_INNERSTYLE_INSET = 1,
        EFX_SHAPE_INNERSTYLE_RAISED = 2,
        EFX_SHAPE_INNERSTYLE_MAX = 2
    }
}
