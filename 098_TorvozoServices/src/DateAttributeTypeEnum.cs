/*
 * Tells whether a date attribute holds a date, a time, or both.
 */
namespace Torvozo.Services
{
    #region enums for date attributes

    public enum DateAttributeTypeEnum : int
    {
        Date,
        Time,
        DateTime
    }

    #endregion
}
