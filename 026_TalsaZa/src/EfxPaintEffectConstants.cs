/*
 * Numbers paint-effect codes in families of one thousand. Each family opens with a _CLASS alias
 * equal to its first code and closes with a _MAX alias equal to its last, so a code belongs to a
 * family when it lies between the two. Because C# enums allow duplicate values, those aliases
 * share numbers with real members, and Enum.ToString or a switch on such a value cannot tell them
 * apart.
 */
namespace TalsaZa
{
    public enum EfxPaintEffectConstants
    {
        /// <summary>
        /// NONE_CLASS and NONE both equal 1000, and NO_PICTURE is the family's last code, so
        /// NONE_MAX is 1001.
        /// </summary>
        EFX_EFFECT_NONE_CLASS = 1000,
        EFX_EFFECT_NONE = 1000,
        EFX_EFFECT_NO_PICTURE = 1001,
        EFX_EFFECT_NONE_MAX = 1001,
        /// <summary>
        /// Wipe names only its bounds, as do wipe circle, push, slide, roll, rotate, circle and
        /// ellipse; codes in between, such as 2001 through 2553 here, have no member of their own
        /// but can still be cast from int and fall inside the range.
        /// </summary>
        EFX_EFFECT_WIPE_CLASS = 2000,
        EFX_EFFECT_WIPE_MAX = 2554,
        EFX_EFFECT_WIPE_RECTANGLE_CLASS = 3000,
        /// <summary>
        /// Example: 3004 lies between WIPE_RECTANGLE_CLASS 3000 and WIPE_RECTANGLE_MAX 3005, so it
        /// is in this family, and integer division by 1000 gives 3, the same quotient as every
        /// other code here.
        /// </summary>
        EFX_EFFECT_WIPE_RECTANGLE_IN = 3000,
        EFX_EFFECT_WIPE_RECTANGLE_OUT = 3001,
        EFX_EFFECT_WIPE_RECTANGLE_INTER_IN_THEN_IN = 3002,
        EFX_EFFECT_WIPE_RECTANGLE_INTER_OUT_THEN_OUT = 3003,
        EFX_EFFECT_WIPE_RECTANGLE_INTER_IN_THEN_OUT = 3004,
        EFX_EFFECT_WIPE_RECTANGLE_INTER_OUT_THEN_IN = 3005,
        EFX_EFFECT_WIPE_RECTANGLE_MAX = 3005,
        EFX_EFFECT_WIPE_CIRCLE_CLASS = 4000,
        EFX_EFFECT_WIPE_CIRCLE_MAX = 4029,
        EFX_EFFECT_PUSH_CLASS = 5000,
        EFX_EFFECT_PUSH_MAX = 5263,
        EFX_EFFECT_SLIDE_CLASS = 6000,
        EFX_EFFECT_SLIDE_MAX = 6525,
        EFX_EFFECT_ROLL_CLASS = 7000,
        EFX_EFFECT_ROLL_MAX = 7263,
        EFX_EFFECT_ROTATE_CLASS = 8000,
        EFX_EFFECT_ROTATE_MAX = 8259,
        EFX_EFFECT_ZOOM_CLASS = 9000,
        EFX_EFFECT_ZOOM_TO_C = 9000,
        EFX_EFFECT_ZOOM_FROM_C = 9001,
        EFX_EFFECT_ZOOM_MAX = 9001,
        EFX_EFFECT_DRIP_CLASS = 10000,
        EFX_EFFECT_DRIP_T_TO_B = 10000,
        EFX_EFFECT_DRIP_B_TO_T = 10001,
        EFX_EFFECT_DRIP_L_TO_R = 10002,
        EFX_EFFECT_DRIP_R_TO_L = 10003,
        EFX_EFFECT_DRIP_MAX = 10003,
        EFX_EFFECT_BLIND_CLASS = 11000,
        EFX_EFFECT_BLIND_T_TO_B = 11000,
        EFX_EFFECT_BLIND_L_TO_R = 11001,
        EFX_EFFECT_BLIND_GROWING_L_TO_R = 11002,
        EFX_EFFECT_BLIND_GROWING_R_TO_L = 11003,
        EFX_EFFECT_BLIND_GROWING_T_TO_B = 11004,
        EFX_EFFECT_BLIND_GROWING_B_TO_T = 11005,
        EFX_EFFECT_BLIND2_T_TO_B_AND_L_TO_R = 11006,
        EFX_EFFECT_BLIND_MAX = 11006,
        EFX_EFFECT_RANDOM_CLASS = 12000,
        EFX_EFFECT_RANDOM_BARS_R_TO_L = 12000,
        EFX_EFFECT_RANDOM_BARS_L_TO_R = 12001,
        EFX_EFFECT_RANDOM_BARS_B_TO_T = 12002,
        EFX_EFFECT_RANDOM_BARS_T_TO_B = 12003,
        EFX_EFFECT_RANDOM_LINES = 12004,
        EFX_EFFECT_RANDOM_BLOCKS = 12005,
        EFX_EFFECT_RANDOM_BLOCKS_R_TO_L = 12006,
        EFX_EFFECT_RANDOM_BLOCKS_L_TO_R = 12007,
        EFX_EFFECT_RANDOM_BLOCKS_B_TO_T = 12008,
        EFX_EFFECT_RANDOM_BLOCKS_T_TO_B = 12009,
        EFX_EFFECT_RANDOM_MAX = 12009,
        EFX_EFFECT_CHECKERBOARD_CLASS = 13000,
        EFX_EFFECT_CHECKERBOARD_T_TO_B_THEN_T_TO_B = 13000,
        EFX_EFFECT_CHECKERBOARD_B_TO_T_THEN_B_TO_T = 13001,
        EFX_EFFECT_CHECKERBOARD_L_TO_R_THEN_L_TO_R = 13002,
        EFX_EFFECT_CHECKERBOARD_R_TO_L_THEN_R_TO_L = 13003,
        EFX_EFFECT_CHECKERBOARD_T_TO_B_THEN_B_TO_T = 13004,
        EFX_EFFECT_CHECKERBOARD_B_TO_T_THEN_T_TO_B = 13005,
        EFX_EFFECT_CHECKERBOARD_L_TO_R_THEN_R_TO_L = 13006,
        EFX_EFFECT_CHECKERBOARD_R_TO_L_THEN_L_TO_R = 13007,
        EFX_EFFECT_CHECKERBOARD_MAX = 13007,
        EFX_EFFECT_BLOCKS_CLASS = 14000,
        EFX_EFFECT_BLOCKS_T_TO_B = 14000,
        EFX_EFFECT_BLOCKS_B_TO_T = 14001,
        EFX_EFFECT_BLOCKS_L_TO_R = 14002,
        EFX_EFFECT_BLOCKS_R_TO_L = 14003,
        EFX_EFFECT_BLOCKS_SWIRL_CW_TO_C = 14004,
        EFX_EFFECT_BLOCKS_SWIRL_CW_FROM_C = 14005,
        EFX_EFFECT_BLOCKS_SWIRL_CCW_TO_C = 14006,
        EFX_EFFECT_BLOCKS_SWIRL_CCW_FROM_C = 14007,
        EFX_EFFECT_BLOCKS_MAX = 14007,
        EFX_EFFECT_CIRCLE_CLASS = 15000,
        EFX_EFFECT_CIRCLE_MAX = 15035,
        EFX_EFFECT_ELLIPSE_CLASS = 16000,
        EFX_EFFECT_ELLIPSE_MAX = 16035
    }
}
