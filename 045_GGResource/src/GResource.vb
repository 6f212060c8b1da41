''' <summary>
''' Holds reservation and resource records and checks them before handing inserts, updates and
''' deletes to the shared MGResource object, which does the storage work. Each public AddNew, Update
''' and Delete runs a private Validate routine first and calls MGResource only when it returns True.
''' Every check reports failure by returning False after recording an error through
''' GGRI.Error_Renamed.Init. A reservation may point at a mother reservation through
''' Reservation_CompanyCode and Reservation_InternalRef, and the date checks keep a child's dates
''' inside its mother's. Some lookups are built here as SQL text and run through the shared MDB
''' object.
''' </summary>
Public Class GReservation
	Dim mvarCompanyCode As New GBasic.GBString
	''' <summary>
	''' Overwritten with a generated value by ValidateAddNew, so a value set before AddNew is not
	''' kept.
	''' </summary>
	Dim mvarInternalRef As Double
	Dim mvarCustomer_Code As New GBasic.GBString
	Dim mvarStartDate As New GBasic.GBDate
	Dim mvarEndDate As New GBasic.GBDate
	Dim mvarGroupNumber As New GBasic.GBInteger
	Dim mvarReservation_CompanyCode As New GBasic.GBString
	''' <summary>
	''' Nonzero when this reservation belongs to a mother reservation; ValidateUpdate and
	''' ValidateAddNew choose their date check by comparing it with 0.
	''' </summary>
	Dim mvarReservation_InternalRef As Double
	
	Public Property CompanyCode() As GBasic.GBString
		Get
			CompanyCode = mvarCompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCompanyCode = Value
		End Set
	End Property
	
	Public Property InternalRef() As Double
		Get
			InternalRef = mvarInternalRef
		End Get
		Set(ByVal Value As Double)
			mvarInternalRef = Value
		End Set
	End Property
	
	Public Property Customer_Code() As GBasic.GBString
		Get
			Customer_Code = mvarCustomer_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCustomer_Code = Value
		End Set
	End Property
	
	Public Property StartDate() As GBasic.GBDate
		Get
			StartDate = mvarStartDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarStartDate = Value
		End Set
	End Property
	
	Public Property EndDate() As GBasic.GBDate
		Get
			EndDate = mvarEndDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarEndDate = Value
		End Set
	End Property
	
	Public Property GroupNumber() As GBasic.GBInteger
		Get
			GroupNumber = mvarGroupNumber
		End Get
		Set(ByVal Value As GBasic.GBInteger)
			mvarGroupNumber = Value
		End Set
	End Property
	
	Public Property Reservation_CompanyCode() As GBasic.GBString
		Get
			Reservation_CompanyCode = mvarReservation_CompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarReservation_CompanyCode = Value
		End Set
	End Property
	
	Public Property Reservation_InternalRef() As Double
		Get
			Reservation_InternalRef = mvarReservation_InternalRef
		End Get
		Set(ByVal Value As Double)
			mvarReservation_InternalRef = Value
		End Set
	End Property
	
	''' <summary>
	''' Returns True only when validation and the MGResource insert both succeed; GCommit is handed
	''' on to MGResource.
	''' </summary>
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		' Validation assigns the new InternalRef, so it has to run before the insert uses Me.
		GOK = ValidateAddNew
		If GOK = True Then
			GOK = MGResource.AddNewReservation(Me, GCommit)
		End If
		
		AddNew = GOK
		
	End Function
	
	''' <summary>
	''' Links a resource to this reservation after three checks in order (occupancy, customer
	''' lookup, authorisation); each check runs only if the ones before it returned True, and the
	''' link is written only if all of them passed.
	''' </summary>
	Public Function AddNewLinkResource(ByRef Resource As GResource, ByRef PeopleNumber As GBasic.GBInteger, ByRef GuideNumber As GBasic.GBInteger, ByRef GCommit As Boolean) As Boolean
		
		Dim GOK As Boolean
		Dim Customer As New GCustomer
		
		GOK = True
		
		' A True result here lets the link go ahead; the dates checked are this reservation's own
		' StartDate and EndDate.
		GOK = MGResource.ResourceOccuped(Me, Resource.CompanyCode, Resource.Code, mvarStartDate, mvarEndDate)
		
		If GOK = True Then
			
			' Fills the local Customer, which the authorisation check below needs.
			GOK = MGResource.FindCustomer(mvarCompanyCode, mvarCustomer_Code, Customer)
			
			If GOK = True Then
				' A people count of 0 skips the authorisation check, leaving only the occupancy
				' and customer checks.
				If PeopleNumber.Value <> 0 Then
					GOK = MGResource.AutorisedReservation(Resource.CompanyCode, Resource, Customer, mvarStartDate, mvarEndDate, PeopleNumber)
				End If
			End If
		End If
		
		If GOK = True Then
			GOK = MGResource.AddNewLinkResource(Me, Resource, PeopleNumber, GuideNumber, GCommit)
		End If
		
		AddNewLinkResource = GOK
		
	End Function
	
	''' <summary>
	''' Looks for reservations whose mother is this one (matched on Reservation_CompanyCode and
	''' Reservation_InternalRef) and that are linked to the given resource through
	''' ResourceReservation.
	''' </summary>
	Public Function IsResourceUsed(ByRef Resource As GResource) As Boolean
		
		Dim GOK As Boolean
		Dim GrdSQL As String
		Dim GrdRs As GBasic.GMDBResultSet
		Dim GNodeRows As Integer
		
		GOK = True
		
		GrdSQL = "SELECT Reservation.Customer_Code as CC "
		GrdSQL = GrdSQL & "FROM ResourceReservation,Reservation"
		' VBtoSQLEgal supplies the comparison and literal, as no operator is written before it.
		GrdSQL = GrdSQL & " WHERE Reservation.Reservation_CompanyCode" & mvarCompanyCode.VBtoSQLEgal
		GrdSQL = GrdSQL & " AND Reservation.Reservation_InternalRef=" & mvarInternalRef
		GrdSQL = GrdSQL & " AND Reservation.CompanyCode=ResourceReservation.CompanyCode "
		GrdSQL = GrdSQL & " AND Reservation.InternalRef=ResourceReservation.Reservation_InternalRef "
		GrdSQL = GrdSQL & " AND ResourceReservation.CompanyCode" & Resource.CompanyCode.VBtoSQLEgal
		GrdSQL = GrdSQL & " AND ResourceReservation.Resource_Code" & Resource.Code.VBtoSQLEgal
		
		GOK = MDB.ExecuteQueryWithResult(GrdSQL, GrdRs, GNodeRows)
		
		If GOK = True Then
			
			' Rows found mean the resource is in use: an error naming the resource code is
			' recorded, but GOK stays True, so the caller gets True; no rows gives False.
			If GNodeRows <> 0 Then
				GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EIsResourceUsed, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "IsResourceUsed", Resource.Code.Value, "", 0, "")
			Else
				GOK = False
			End If
			
		End If
		
		IsResourceUsed = GOK
		
	End Function
	
	Public Function Delete(ByRef GCommit As Boolean) As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		GOK = ValidateDelete
		If GOK = True Then
			GOK = MGResource.DeleteReservation(Me, GCommit)
		End If
		
		Delete = GOK
		
	End Function
	
	
	''' <summary>
	''' Skips validation and hands straight to MGResource.
	''' </summary>
	Public Function DeleteAllResource(ByRef GCommit As Boolean) As Boolean
		DeleteAllResource = MGResource.DeleteAllResource(Me, GCommit)
	End Function
	
	Public Function Update(ByRef GCommit As Boolean) As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		GOK = ValidateUpdate
		If GOK = True Then
			GOK = MGResource.UpdateReservation(Me, GCommit)
		End If
		
		Update = GOK
		
	End Function
	
	''' <summary>
	''' Checks CompanyCode, then InternalRef, recording an error for the first one that is empty or
	''' 0.
	''' </summary>
	Private Function Mandatory() As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		If mvarCompanyCode.Value = "" Then
			GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EMandatoryCompanyCode, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "Mandatory", "", "", 0, "")
			GOK = False
		End If
		
		' Tested only when the company code passed, so at most one error is recorded per call.
		If GOK And mvarInternalRef = 0 Then
			GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EMandatoryInternalRef, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "Mandatory", "", "", 0, "")
			GOK = False
		End If
		
		Mandatory = GOK
		
	End Function
	
	''' <summary>
	''' Makes no checks, so Delete always reaches MGResource.DeleteReservation.
	''' </summary>
	Private Function ValidateDelete() As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		
		ValidateDelete = GOK
		
	End Function
	
	Private Function ValidateUpdate() As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		GOK = Mandatory
		
		' A child reservation must fit inside its mother. A reservation without a mother must
		' instead contain every reservation found for it. Both cases run only after Mandatory
		' succeeds.
		If GOK = True And mvarReservation_InternalRef <> 0 Then
			GOK = ValidateMotherDate
		Else
			If GOK = True And mvarReservation_InternalRef = 0 Then
				GOK = ValidateGirlDate
			End If
		End If
		
		ValidateUpdate = GOK
		
	End Function
	
	Private Function ValidateAddNew() As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		' The generated reference replaces any earlier value before Mandatory tests it for 0. On
		' insert only the mother check runs, and the containment of other reservations is not
		' checked.
		mvarInternalRef = GBasicGBGlobal_definst.GB.InternalRef
		
		GOK = Mandatory
		
		If GOK And mvarReservation_InternalRef <> 0 Then
			GOK = ValidateMotherDate
		End If
		
		ValidateAddNew = GOK
		
	End Function
	
	''' <summary>
	''' Loads the mother into a new GReservation and requires this reservation's dates to lie within
	''' the mother's, bounds included. For example, a mother running from day 1 to day 10 accepts a
	''' child from day 3 to day 10, but rejects a child from day 0 to day 5.
	''' </summary>
	Private Function ValidateMotherDate() As Boolean
		
		Dim GOK As Boolean
		Dim LIRef As GReservation
		
		GOK = True
		
		LIRef = New GReservation
		' If the mother is not found, GOK is False and no date error is added here.
		GOK = MGResource.FindReservation(mvarReservation_CompanyCode, mvarReservation_InternalRef, LIRef)
		
		If GOK Then
			If mvarStartDate.IsSupOrEgalTo(LIRef.StartDate) And mvarEndDate.IsInfOrEgalTo(LIRef.EndDate) Then
				
			Else
				GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EValidateMotherdate, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "ValidateMotherDate", "", "", 0, "")
				GOK = False
			End If
		End If
		
		ValidateMotherDate = GOK
		
	End Function
	
	''' <summary>
	''' Requires this GroupNumber not to exceed the mother's. For example, with a mother group of 5,
	''' a value of 5 passes and 6 records EValidateGroupNumber.
	''' </summary>
	Private Function ValidateGroupNumber() As Boolean
		
		Dim GOK As Boolean
		Dim LIRef As GReservation
		
		GOK = True
		
		LIRef = New GReservation
		GOK = MGResource.FindReservation(mvarReservation_CompanyCode, mvarReservation_InternalRef, LIRef)
		
		If GOK Then
			If mvarGroupNumber.Value <= LIRef.GroupNumber.Value Then
				
			Else
				GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EValidateGroupNumber, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "ValidateGroupNumber", "", "", 0, "")
				GOK = False
			End If
		End If
		
		ValidateGroupNumber = GOK
		
	End Function
	
	''' <summary>
	''' Counts ResourceReservation rows that link this reservation to the given resource code. The
	''' result is True only when the count is exactly 1, and every other outcome records
	''' EUseReservation.
	''' </summary>
	Public Function UseResource(ByRef Res_Code As GBasic.GBString) As Boolean
		Dim rdoSQL As String
		Dim GResSet As GBasic.GMDBResultSet
		Dim nbrows As Integer
		Dim GOK As Boolean
		
		GOK = True
		
		rdoSQL = "SELECT count(*) as NBR"
		rdoSQL = rdoSQL & " FROM ResourceReservation"
		rdoSQL = rdoSQL & " WHERE CompanyCode" & mvarCompanyCode.VBtoSQLEgal
		rdoSQL = rdoSQL & " AND Resource_Code" & Res_Code.VBtoSQLEgal
		rdoSQL = rdoSQL & " AND Reservation_InternalRef=" & mvarInternalRef
		
		GOK = MDB.ExecuteQueryWithResult(rdoSQL, GResSet, nbrows)
		
		If GOK = True Then
			
			' A count of 0 records the error with the resource code. A count above 1 records it
			' without the code.
			If GResSet.rdoColumns("NBR").Value = 0 Then
				GOK = False
				GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EUseReservation, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "UseReservation", Res_Code.Value, "", 0, "")
			ElseIf GResSet.rdoColumns("NBR").Value <> 1 Then 
				GOK = False
				GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EUseReservation, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "UseReservation", "", "", 0, "")
			End If
			
		Else
			
			' Query failure also returns False, with its own error recorded here.
			GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EUseReservation, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "UseReservation", "", "", 0, "")
			
			GOK = False
			
		End If
		
		UseResource = GOK
		
	End Function
	
	''' <summary>
	''' Walks the reservations that MGResource returns for this company code and InternalRef. Each
	''' one must lie inside this reservation's dates, bounds included, and the walk stops at the
	''' first that does not. If none are found, the result is True.
	''' </summary>
	Private Function ValidateGirlDate() As Boolean
		
		Dim GOK As Boolean
		Dim LIRef As GReservation
		Dim GFound As Boolean
		
		GOK = True
		
		LIRef = New GReservation
		
		GFound = False
		
		GFound = MGResource.FindFirstReservation(mvarCompanyCode, mvarInternalRef, LIRef)
		
		' FindNextReservation moves LIRef to the following record, so the same object is reused on
		' every pass.
		While GFound
			
			If GOK Then
				If LIRef.StartDate.IsSupOrEgalTo(mvarStartDate) And LIRef.EndDate.IsInfOrEgalTo(mvarEndDate) Then
					
				Else
					GGlobal.GGRI.Error_Renamed.Init(MMessage, 3, Error_Renamed.EValidateMotherdate, GBasic.GDeclaration.EErrorLevel.EError, "GReservation", "Mandatory", "", "", 0, "")
					GOK = False
					Exit While
				End If
			End If
			
			GFound = MGResource.FindNextReservation(LIRef)
			
		End While
		
		ValidateGirlDate = GOK
		
	End Function
	
	''' <summary>
	''' Called from New. Dates start null and numbers start at 0, so Mandatory fails on an object
	''' whose CompanyCode and InternalRef were never set.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		mvarCompanyCode.Value = ""
		mvarInternalRef = 0
		mvarCustomer_Code.Value = ""
		mvarStartDate.SetDateTimeNull()
		mvarEndDate.SetDateTimeNull()
		mvarGroupNumber.Value = 0
		mvarReservation_CompanyCode.Value = ""
		mvarReservation_InternalRef = 0
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	Private Sub Class_Terminate_Renamed()
		mvarCompanyCode = Nothing
		mvarCustomer_Code = Nothing
		mvarStartDate = Nothing
		mvarEndDate = Nothing
		mvarGroupNumber = Nothing
		mvarReservation_CompanyCode = Nothing
	End Sub
	''' <summary>
	''' Members take the values 0 to 6 in declaration order and are passed as codes to Init, so
	''' reordering or inserting members changes the codes recorded.
	''' </summary>
	Private Enum Error_Renamed
		EMandatoryCompanyCode
		EMandatoryInternalRef
		EValidateMotherdate
		EIsResourceUsed
		EAddNewLinkResource
		EValidateGroupNumber
		EUseReservation
	End Enum
End Class

''' <summary>
''' A bookable resource. It can name a mother resource through MotherResource_CompanyCode and
''' MotherResource_Code, and it uses the same pattern of validating first and then calling
''' MGResource.
''' </summary>
Public Class GResource
	
	Dim mvarCompanyCode As New GBasic.GBString
	Dim mvarCode As New GBasic.GBString
	Dim mvarLabel As New GBasic.GBString
	Dim mvarMinSize As Short
	Dim mvarMaxSize As Short
	Dim mvarMotherResource_Code As New GBasic.GBString
	Dim mvarMotherResource_CompanyCode As New GBasic.GBString
	Dim mvarCalendarCode As New GBasic.GBString
	Dim mvarTicketCode As New GBasic.GBString
	Dim mvarTicketMinUnit As Short
	Dim mvarColor As Short
	
	Public Property CompanyCode() As GBasic.GBString
		Get
			CompanyCode = mvarCompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCompanyCode = Value
		End Set
	End Property
	
	Public Property Code() As GBasic.GBString
		Get
			Code = mvarCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCode = Value
		End Set
	End Property
	
	Public Property Label() As GBasic.GBString
		Get
			Label = mvarLabel
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarLabel = Value
		End Set
	End Property
	
	Public Property MinSize() As Short
		Get
			MinSize = mvarMinSize
		End Get
		Set(ByVal Value As Short)
			mvarMinSize = Value
		End Set
	End Property
	
	Public Property MaxSize() As Short
		Get
			MaxSize = mvarMaxSize
		End Get
		Set(ByVal Value As Short)
			mvarMaxSize = Value
		End Set
	End Property
	
	Public Property MotherResource_Code() As GBasic.GBString
		Get
			MotherResource_Code = mvarMotherResource_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarMotherResource_Code = Value
		End Set
	End Property
	
	Public Property MotherResource_CompanyCode() As GBasic.GBString
		Get
			MotherResource_CompanyCode = mvarMotherResource_CompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarMotherResource_CompanyCode = Value
		End Set
	End Property
	
	Public Property CalendarCode() As GBasic.GBString
		Get
			CalendarCode = mvarCalendarCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCalendarCode = Value
		End Set
	End Property
	
	Public Property TicketCode() As GBasic.GBString
		Get
			TicketCode = mvarTicketCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarTicketCode = Value
		End Set
	End Property
	
	Public Property TicketMinUnit() As Short
		Get
			TicketMinUnit = mvarTicketMinUnit
		End Get
		Set(ByVal Value As Short)
			mvarTicketMinUnit = Value
		End Set
	End Property
	
	Public Property Color() As Short
		Get
			Color = mvarColor
		End Get
		Set(ByVal Value As Short)
			mvarColor = Value
		End Set
	End Property
	
	''' <summary>
	''' Validates the mandatory keys, then asks MGResource to insert; returns False without touching
	''' storage if validation fails.
	''' </summary>
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		GOK = ValidateAddNew
		If GOK = True Then
			GOK = MGResource.AddNewResource(Me, GCommit)
		End If
		
		AddNew = GOK
		
	End Function
	
	Public Function Delete(ByRef GCommit As Boolean) As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		' ValidateDelete makes no checks, so deletion always reaches MGResource.DeleteResource.
		GOK = ValidateDelete
		If GOK = True Then
			GOK = MGResource.DeleteResource(Me, GCommit)
		End If
		
		Delete = GOK
		
	End Function
	
	Public Function Update(ByRef GCommit As Boolean) As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		' Update and AddNew apply the same rule: only CompanyCode and Code are required.
		GOK = ValidateUpdate
		If GOK = True Then
			GOK = MGResource.UpdateResource(Me, GCommit)
		End If
		
		Update = GOK
		
	End Function
	
	''' <summary>
	''' Checks CompanyCode, then Code, and records at most one error because the second test needs
	''' the first to pass.
	''' </summary>
	Private Function Mandatory() As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		If mvarCompanyCode.Value = "" Then
			GGlobal.GGRI.Error_Renamed.Init(MMessage, 0, Error_Renamed.EMandatoryCompanyCode, GBasic.GDeclaration.EErrorLevel.EError, "GResource", "Mandatory", "", "", 0, "")
			GOK = False
		End If
		
		If GOK And mvarCode.Value = "" Then
			GGlobal.GGRI.Error_Renamed.Init(MMessage, 0, Error_Renamed.EMandatoryCode, GBasic.GDeclaration.EErrorLevel.EError, "GResource", "Mandatory", "", "", 0, "")
			GOK = False
		End If
		
		Mandatory = GOK
		
	End Function
	
	Private Function ValidateDelete() As Boolean
		
		Dim GOK As Boolean
		
		GOK = True
		
		
		ValidateDelete = GOK
		
	End Function
	
	Private Function ValidateUpdate() As Boolean
		
		Dim GOK As Boolean
		
		GOK = Mandatory
		
		ValidateUpdate = GOK
		
	End Function
	
	Private Function ValidateAddNew() As Boolean
		
		Dim GOK As Boolean
		
		GOK = Mandatory
		
		ValidateAddNew = GOK
		
	End Function
	
	''' <summary>
	''' Reads the Resource row keyed by this object's MotherResource_CompanyCode and
	''' MotherResource_Code and copies its columns into the Resource passed in, not into Me.
	''' </summary>
	Public Function FindMotherResource(ByRef Resource As GResource) As Boolean
		
		Dim GOK As Boolean
		Dim GrdSQL As String
		Dim GrdRs As GBasic.GMDBResultSet
		Dim GNodeRows As Integer
		
		GOK = True
		
		GrdSQL = "SELECT CompanyCode,Code,Label,MinSize,MaxSize,MotherResource_Code,"
		GrdSQL = GrdSQL & "MotherResource_CompanyCode,Calendar_Code,Ticket_Code,"
		GrdSQL = GrdSQL & "Ticket_MinUnit,Color"
		GrdSQL = GrdSQL & " FROM Resource"
		GrdSQL = GrdSQL & " WHERE CompanyCode" & mvarMotherResource_CompanyCode.VBtoSQLEgal
		GrdSQL = GrdSQL & " AND Code" & mvarMotherResource_Code.VBtoSQLEgal
		
		GOK = MDB.ExecuteQueryWithResult(GrdSQL, GrdRs, GNodeRows)
		
		If GOK = True Then
			
			' No matching row records EFindMotherResource and returns False, leaving the passed
			' Resource unchanged.
			If GNodeRows = 0 Then
				GGlobal.GGRI.Error_Renamed.Init(MMessage, 0, Error_Renamed.EFindMotherResource, GBasic.GDeclaration.EErrorLevel.EError, "GResource", "FindMotherResource", "", "", 0, "")
				GOK = False
			Else
				' Calendar_Code, Ticket_Code and Ticket_MinUnit columns map to CalendarCode,
				' TicketCode and TicketMinUnit; the numeric columns are assigned straight to Short
				' properties.
				Resource.CompanyCode.SQLToVB(GrdRs.rdoColumns("CompanyCode").Value)
				Resource.Code.SQLToVB(GrdRs.rdoColumns("Code").Value)
				Resource.Label.SQLToVB(GrdRs.rdoColumns("Label").Value)
				Resource.MinSize = GrdRs.rdoColumns("MinSize").Value
				Resource.MaxSize = GrdRs.rdoColumns("MaxSize").Value
				Resource.MotherResource_Code.SQLToVB(GrdRs.rdoColumns("MotherResource_Code").Value)
				Resource.MotherResource_CompanyCode.SQLToVB(GrdRs.rdoColumns("MotherResource_CompanyCode").Value)
				Resource.CalendarCode.SQLToVB(GrdRs.rdoColumns("Calendar_Code").Value)
				Resource.TicketCode.SQLToVB(GrdRs.rdoColumns("Ticket_Code").Value)
				Resource.TicketMinUnit = GrdRs.rdoColumns("Ticket_MinUnit").Value
				Resource.Color = GrdRs.rdoColumns("Color").Value
			End If
			
		End If
		
		FindMotherResource = GOK
		
	End Function
	
	''' <summary>
	''' Called from New; every code starts empty and every number at 0, so Mandatory fails until
	''' CompanyCode and Code are set.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		mvarCompanyCode.Value = ""
		mvarCode.Value = ""
		mvarLabel.Value = ""
		mvarMinSize = 0
		mvarMaxSize = 0
		mvarMotherResource_Code.Value = ""
		mvarMotherResource_CompanyCode.Value = ""
		mvarCalendarCode.Value = ""
		mvarTicketCode.Value = ""
		mvarTicketMinUnit = 0
		mvarColor = 0
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	Private Sub Class_Terminate_Renamed()
		mvarCompanyCode = Nothing
		mvarCode = Nothing
		mvarLabel = Nothing
		mvarMotherResource_Code = Nothing
		mvarMotherResource_CompanyCode = Nothing
		mvarCalendarCode = Nothing
		mvarTicketCode = Nothing
	End Sub
	''' <summary>
	''' Members take the values 0 to 2 in declaration order and are passed as codes to Init, so
	''' their order matters.
	''' </summary>
	Private Enum Error_Renamed
		EMandatoryCompanyCode
		EMandatoryCode
		EFindMotherResource
	End Enum
End Class
