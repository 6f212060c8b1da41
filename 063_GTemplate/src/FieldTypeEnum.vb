''' <summary>
''' Members keep fixed numbers; dbDecimal is 20, not 13.
''' </summary>
Public Enum FieldTypeEnum
    dbBoolean = 1
    dbByte = 2
    dbInteger = 3
    dbLong = 4
    dbCurrency = 5
    dbSingle = 6
    dbDouble = 7
    dbDate = 8
    dbBinary = 9
    dbString = 10
    dbImage = 11
    dbMemo = 12
    dbDecimal = 20
    ' The application's names for the types GUIChangeCompany reads from SQL Server.
    [Boolean] = dbBoolean
    [Byte] = dbByte
    [Short] = dbInteger
    [Integer] = dbLong
    [Double] = dbDouble
    [Date] = dbDate
    [String] = dbString
    Binary = dbImage
End Enum
