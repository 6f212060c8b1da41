/*
 * Functions checked through GetApplicationRight: NumericPad is 0 and ActionPadAllowEmptyListOfData
 * is 1.
 */
namespace Torvozo.Services
{
    #region enums for applications

    public enum ApplicationFunctionEnum : int
    {
        NumericPad,
        ActionPadAllowEmptyListOfData        
    }

    #endregion
}
