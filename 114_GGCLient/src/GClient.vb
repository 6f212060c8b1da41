Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A customer of a company (table Client). Its list codes (country, nationality, heading,
''' identity) are entries of GData's lists named in the company's customer settings (GCConfig).
''' The methods take the connection to use (a web session's), by default the library's.
''' </summary>
Public Class GClient
    Friend Shared ReadOnly Columns() As String = {"CompanyCode", "Code", "Name", "SurName", "Address1", "Address2", "Address3", "Address4", "PostCode", "Town",
        "Country_ListCode", "Nationality_ListCode", "Heading_ListCode", "Identity_ListCode", "BirthDate", "Sex", "Mail", "TelephonNumber", "FaxNumber", "MobilNumber",
        "Comment", "NPAI", "Mailing", "CommercialMailing", "ThirdPartMailing", "CExternalRef", "ContractCustomer_Code", "CardQuantity", "UpdateDate"}
    Private Shared ReadOnly Keys() As String = {"CompanyCode", "Code"}

    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Name As New GBString
    Public Property SurName As New GBString
    Public Property Address1 As New GBString
    Public Property Address2 As New GBString
    Public Property Address3 As New GBString
    Public Property Address4 As New GBString
    Public Property PostCode As New GBString
    Public Property Town As New GBString
    Public Property Country_ListCode As New GBString
    Public Property Nationality_ListCode As New GBString
    Public Property Heading_ListCode As New GBString
    Public Property Identity_ListCode As New GBString
    Public Property BirthDate As New GBDate
    ''' <summary>"M" or "F".</summary>
    Public Property Sex As New GBString
    Public Property Mail As New GBString
    Public Property TelephonNumber As New GBString
    Public Property FaxNumber As New GBString
    Public Property MobilNumber As New GBString
    Public Property Comment As New GBString
    ''' <summary>True when mail sent to the address comes back (no valid address).</summary>
    Public Property NPAI As New GBBoolean
    Public Property Mailing As New GBBoolean
    Public Property CommercialMailing As New GBBoolean
    Public Property ThirdPartMailing As New GBBoolean
    ''' <summary>The customer's contact id in the back office (DTA).</summary>
    Public Property CExternalRef As New GBString
    Public Property ContractCustomer_Code As New GBString
    Public Property CardQuantity As ECardQuantity
    ''' <summary>When the customer was last written (AddNew, Update).</summary>
    Public Property UpdateDate As New GBDate
    ''' <summary>The customer's favourite card, read by FindClient; Nothing when it has none.</summary>
    Public Property CurrentBadgeHisto As GBadgeHisto

    ''' <summary>The customer's photo: GGC.GClientPhotoPath\Code.jpg.</summary>
    Public ReadOnly Property PhotoPath() As String
        Get
            Return GBasicGlobal.GB.ConcatDirectoryFile(GGCGlobal.Instance.GClientPhotoPath, Code.Value & ".jpg")
        End Get
    End Property
    Public ReadOnly Property IsPhotoExist() As Boolean
        Get
            Return IO.File.Exists(PhotoPath)
        End Get
    End Property

    Friend Shared Function FindAll(ByVal MDB As GMDB, ByVal Condition As String, ByVal ParamArray Parameters() As Object) As List(Of GClient)
        Return GRecord.FindAll(Of GClient)(MDB, "Client", Columns, Condition, Parameters)
    End Function
    Friend Sub CopyFrom(ByVal Source As GClient)
        GRecord.CopyFrom(Me, Source, Columns)
    End Sub

    ''' <summary>Writes the new customer.</summary>
    Public Function AddNew(ByVal GCommit As Boolean, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim db As GMDB = GGCGlobal.Instance.Connection(MDB, "AddNew")
        UpdateDate.Value = Now
        Return GRecord.InTransaction(db, GCommit, Function() GRecord.Insert(db, "Client", Me, Columns))
    End Function
    ''' <summary>Writes the customer's changes.</summary>
    Public Function Update(ByVal GCommit As Boolean, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim db As GMDB = GGCGlobal.Instance.Connection(MDB, "Update")
        UpdateDate.Value = Now
        Return GRecord.InTransaction(db, GCommit, Function() GRecord.Update(db, "Client", Me, Columns, Keys))
    End Function

    ''' <summary>All the customer's miles, oldest first; Nothing when the database fails.</summary>
    Public Function GetAllMiles(Optional ByVal MDB As GMDB = Nothing) As List(Of GMileHisto)
        Return GMileHisto.FindAll(GGCGlobal.Instance.Connection(MDB, "GetAllMiles"), "CompanyCode=? AND ClientCode=? ORDER BY OperationDate", CompanyCode.Value, Code.Value)
    End Function
    ''' <summary>
    ''' The customer's miles of FromDate and after that other cash desks than CashDeskCode recorded
    ''' (those are the ones it doesn't know yet), oldest first.
    ''' </summary>
    Public Function GetAllMileHistoFromDate(ByVal FromDate As Date, ByVal CashDeskCode As GBString, Optional ByVal MDB As GMDB = Nothing) As List(Of GMileHisto)
        Return GMileHisto.FindAll(GGCGlobal.Instance.Connection(MDB, "GetAllMileHistoFromDate"), "CompanyCode=? AND ClientCode=? AND OperationDate>=? AND (CashDeskCode IS NULL OR CashDeskCode<>?) ORDER BY OperationDate", CompanyCode.Value, Code.Value, FromDate, CashDeskCode.Value)
    End Function
End Class

''' <summary>
''' A card a customer holds or held (table BadgeHisto): its number NumBadge (chip id and serial
''' number joined by "-"), its card system and type, its contract and validity.
''' </summary>
Public Class GBadgeHisto
    Friend Shared ReadOnly Columns() As String = {"CompanyCode", "NumBadge", "Client_Code", "CardSystemCode", "CardType", "ContractCode", "CreationDate", "DeliveryDate",
        "EndValidityDate", "Favourite", "Manual", "UnpaidCard", "Valid"}

    Public Property CompanyCode As New GBString
    Public Property NumBadge As New GBString
    Public Property Client_Code As New GBString
    ''' <summary>The card system (GGCardSystem.GDeclaration.ECardSystem, held as its number or value).</summary>
    Public Property CardSystemCode As Object = 0
    Public Property CardType As GData.GDeclaration.ECardType
    Public Property ContractCode As New GBString
    Public Property CreationDate As New GBDate
    Public Property DeliveryDate As New GBDate
    Public Property EndValidityDate As New GBDate
    Public Property Favourite As New GBBoolean
    Public Property Manual As New GBBoolean
    Public Property UnpaidCard As New GBBoolean
    Public Property Valid As New GBBoolean

    Friend Shared Function FindAll(ByVal MDB As GMDB, ByVal Condition As String, ByVal ParamArray Parameters() As Object) As List(Of GBadgeHisto)
        Return GRecord.FindAll(Of GBadgeHisto)(MDB, "BadgeHisto", Columns, Condition, Parameters)
    End Function
    Friend Sub CopyFrom(ByVal Source As GBadgeHisto)
        GRecord.CopyFrom(Me, Source, Columns)
    End Sub

    ''' <summary>Writes the new card.</summary>
    Public Function AddNew(ByVal GCommit As Boolean, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim db As GMDB = GGCGlobal.Instance.Connection(MDB, "AddNew")
        Return GRecord.InTransaction(db, GCommit, Function() GRecord.Insert(db, "BadgeHisto", Me, Columns))
    End Function
End Class

''' <summary>Miles (loyalty points) a customer gained at a cash desk (table MileHisto).</summary>
Public Class GMileHisto
    Friend Shared ReadOnly Columns() As String = {"CompanyCode", "ClientCode", "CashDeskCompanyCode", "CashDeskCode", "InsertDate", "OperationDate", "Label", "OperationType", "Quantity"}

    Public Property CompanyCode As New GBString
    Public Property ClientCode As New GBString
    Public Property CashDeskCompanyCode As New GBString
    Public Property CashDeskCode As New GBString
    Public Property InsertDate As New GBDate
    Public Property OperationDate As New GBDate
    Public Property Label As New GBString
    Public Property OperationType As EMileOperationType
    Public Property Quantity As Integer

    Friend Shared Function FindAll(ByVal MDB As GMDB, ByVal Condition As String, ByVal ParamArray Parameters() As Object) As List(Of GMileHisto)
        Return GRecord.FindAll(Of GMileHisto)(MDB, "MileHisto", Columns, Condition, Parameters)
    End Function

    ''' <summary>Writes the miles.</summary>
    Public Function Add(ByVal GCommit As Boolean, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim db As GMDB = GGCGlobal.Instance.Connection(MDB, "Add")
        Return GRecord.InTransaction(db, GCommit, Function() GRecord.Insert(db, "MileHisto", Me, Columns))
    End Function
End Class
