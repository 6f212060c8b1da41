/*
 * Text styles span 0 to 11 with no gaps but are not listed in numeric order: each extra-light or
 * extra-heavy variant takes a value from 8 to 11 beside its plain form, so MAX 11 equals
 * RAISEDEXTRAHEAVY.
 */
namespace TalsaZa
{
    public enum EfxTextStyleConstants
    {
        EFX_TEXTSTYLE_NORMAL = 0,
        EFX_TEXTSTYLE_INSETLIGHT = 1,
        EFX_TEXTSTYLE_INSETEXTRALIGHT = 8,
        EFX_TEXTSTYLE_INSETHEAVY = 2,
        EFX_TEXTSTYLE_INSETEXTRAHEAVY = 9,
        EFX_TEXTSTYLE_RAISEDLIGHT = 3,
        EFX_TEXTSTYLE_RAISEDEXTRALIGHT = 10,
        EFX_TEXTSTYLE_RAISEDHEAVY = 4,
        EFX_TEXTSTYLE_RAISEDEXTRAHEAVY = 11,
        EFX_TEXTSTYLE_DROPSHADOW = 5,
        EFX_TEXTSTYLE_BLOCKSHADOW = 6,
        EFX_TEXTSTYLE_OUTLINEBLOCK = 7,
        EFX_TEXTSTYLE_MAX = 11
    }
}
