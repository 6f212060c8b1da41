// Stand-in for DAO (the Jet engine's data access objects): the enumerations the suite passes or reads.
namespace DAO
{
    public enum DataTypeEnum : short
    {
        dbBoolean = 1, dbByte = 2, dbInteger = 3, dbLong = 4, dbCurrency = 5, dbSingle = 6, dbDouble = 7,
        dbDate = 8, dbBinary = 9, dbText = 10, dbLongBinary = 11, dbMemo = 12, dbGUID = 15, dbBigInt = 16,
        dbVarBinary = 17, dbChar = 18, dbNumeric = 19, dbDecimal = 20, dbFloat = 21, dbTime = 22, dbTimeStamp = 23
    }

    public enum RecordsetTypeEnum
    {
        dbOpenTable = 1, dbOpenDynaset = 2, dbOpenSnapshot = 4, dbOpenForwardOnly = 8, dbOpenDynamic = 16
    }

    public enum RecordsetOptionEnum
    {
        dbDenyWrite = 1, dbDenyRead = 2, dbReadOnly = 4, dbAppendOnly = 8, dbInconsistent = 16, dbConsistent = 32,
        dbSQLPassThrough = 64, dbFailOnError = 128, dbForwardOnly = 256, dbSeeChanges = 512
    }

    public enum LockTypeEnum
    {
        dbOptimisticValue = 1, dbPessimistic = 2, dbOptimistic = 3, dbOptimisticBatch = 5
    }

    public enum EditModeEnum
    {
        dbEditNone = 0, dbEditInProgress = 1, dbEditAdd = 2
    }

    public enum DatabaseTypeEnum
    {
        dbVersion10 = 1, dbEncrypt = 2, dbDecrypt = 4, dbVersion11 = 8, dbVersion20 = 16, dbVersion30 = 32, dbVersion40 = 64
    }

    public enum FieldAttributeEnum
    {
        dbFixedField = 1, dbVariableField = 2, dbAutoIncrField = 16, dbUpdatableField = 32
    }

    /// <summary>
    /// Only dbSystemObject is defined here. DAO's enumeration also has dbAttachedTable,
    /// dbHiddenObject, dbAttachExclusive and others.
    /// </summary>
    public enum TableDefAttributeEnum
    {
        dbSystemObject = unchecked((int)0x80000002)
    }

    public enum PermissionEnum
    {
        dbSecNoAccess = 0, dbSecFullAccess = 1048575, dbSecDBOpen = 2, dbSecReadDef = 4, dbSecRetrieveData = 20,
        dbSecInsertData = 32, dbSecReplaceData = 64, dbSecDeleteData = 128
    }
}
