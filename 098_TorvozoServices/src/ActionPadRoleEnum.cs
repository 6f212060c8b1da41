/*
 * Numbers the roles an action pad can take, each with an explicit value. Values 0 to 4 are general
 * pads and pages, followed by three page sizes in blocks of eight.
 */
namespace Torvozo.Services
{
    /// <summary>
    /// Role of action pad tells how it should be placed in action pads list
    /// </summary>
    public enum ActionPadRoleEnum : int
    {
        // general pads
        CashDeskPad = 0,
        PaymentsPad = 1,
        ShiftHistoryPad = 2,
       
        FavoritesPad = 3,

        DataCarrierPage = 4,        

        #region big pages

        /// <summary>
        /// Big pages use values 5 to 12: the plain page, the four Home variants, then Next,
        /// Previous and PreviousNext without Home.
        /// </summary>
        BigPage = 5,
        BigPageWithHome = 6,
        BigPageWithHomeNext = 7,
        BigPageWithHomePrevious = 8,
        BigPageWithHomePreviousNext = 9,
        BigPageWithNext = 10,
        BigPageWithPrevious = 11,
        BigPageWithPreviousNext = 12,

        #endregion

        #region medium pages

        /// <summary>
        /// Medium pages repeat the big-page pattern shifted by eight, using values 13 to 20.
        /// </summary>
        MediumPage = 13,
        MediumPageWithHome = 14,
        MediumPageWithHomeNext = 15,
        MediumPageWithHomePrevious = 16,
        MediumPageWithHomePreviousNext = 17,
        MediumPageWithNext = 18,
        MediumPageWithPrevious = 19,
        MediumPageWithPreviousNext = 20,

        #endregion

        #region small pages

        /// <summary>
        /// Small pages use values 21 to 36. Values 21 to 28 repeat the pattern, and 29 to 36 repeat
        /// it again with NumPad.
        /// </summary>
        SmallPage = 21,
        SmallPageWithHome = 22,
        SmallPageWithHomeNext = 23,
        SmallPageWithHomePrevious = 24,
        SmallPageWithHomePreviousNext = 25,
        SmallPageWithNext = 26,
        SmallPageWithPrevious = 27,
        SmallPageWithPreviousNext = 28,
        SmallPageWithNumPad = 29,
        SmallPageWithNumPadHome = 30,
        SmallPageWithNumPadHomeNext = 31,
        SmallPageWithNumPadHomePrevious = 32,
        SmallPageWithNumPadHomePreviousNext = 33,
        SmallPageWithNumPadNext = 34,
        SmallPageWithNumPadPrevious = 35,
        SmallPageWithNumPadPreviousNext = 36

        #endregion
    }
}
