/*
 * Attribute restriction flags as powers of two, so they combine; for example, Unique | Mandatory
 * is 6.
 */
using System;

namespace Torvozo.Services
{
    #region enums for attributes

    [Flags]
    public enum AttributeValueRestrictionsEnum : int
    {
        None = 0,
        NoUpdate = 1,
        Unique = 2,
        Mandatory = 4,
        ForAllOnly = 8,
        DifferentByDefault = 16
    }
    #endregion
}
