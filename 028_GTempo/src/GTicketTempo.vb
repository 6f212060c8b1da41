' Holds one tempo ticket record for a management model: company, card type, ticket code and usage,
' a daily start and end hour, a calculation flag, daily minute limits and insert and update
' stamps. AddNew, Update and Delete pass the whole object to MManagementModel, which does the
' storage work and returns the result. The constructor must create every wrapper field before the
' defaults are applied, and ShowMe opens the editing dialog on this same instance.
Option Strict Off
Option Explicit On

Imports GBasic.GBasic
Imports GBasic.GDeclaration
Imports GData.GDeclaration

<System.Runtime.InteropServices.ProgId("GTicketTempo_NET.GTicketTempo")> _
Public Class GTicketTempo
	'local variable(s) to hold property value(s)
	Private mvarCompanyCode As GBasic.GBString 'local copy
	Private mvarCardType As Byte 'local copy
	Private mvarManagementModel_Code As GBasic.GBString 'local copy
	Private mvarTicket_Code As GBasic.GBString 'local copy
	Private mvarTicket_Usage As Short 'local copy
	Private mvarStartHour As GBasic.GBDate 'local copy
	Private mvarEndHour As GBasic.GBDate 'local copy
	Private mvarCalculate As Byte 'local copy
	Private mvarMaxMinutePerDay As Short 'local copy
	Private mvarMinMinutePerDay As Short 'local copy
	Private mvarStartSkiStartHour As GBasic.GBBoolean
	'local variable(s) to hold property value(s)
	Private mvarInsertDate As GBasic.GBDate 'local copy
	Private mvarUpdateDate As GBasic.GBDate 'local copy


	Public TicketLabel As GBasic.GBString


	''' <summary>
	''' Passes this instance and the commit flag to MManagementModel and returns whatever that call
	''' reports.
	''' </summary>
	Public Function Delete(ByRef GCommit As Boolean) As Boolean
		Delete = MManagementModel.DeleteTicketTempo(Me, GCommit)
	End Function

	''' <summary>
	''' Same pattern as Delete, for saving changes to an existing record.
	''' </summary>
	Public Function Update(ByRef GCommit As Boolean) As Boolean
		Update = MManagementModel.UpdateTicketTempo(Me, GCommit)
	End Function

	''' <summary>
	''' Same pattern as Delete, for inserting this record.
	''' </summary>
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
		AddNew = MManagementModel.AddNewTicketTempo(Me, GCommit)
	End Function


	''' <summary>
	''' Class_Initialize_Renamed gives every wrapper field a default value except this one.
	''' </summary>
	Public Property StartSkiStartHour() As GBasic.GBBoolean
		Get
			StartSkiStartHour = mvarStartSkiStartHour
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarStartSkiStartHour = Value
		End Set
	End Property

	''' <summary>
	''' Both daily minute limits start at 0 after construction.
	''' </summary>
	Public Property MinMinutePerDay() As Short
		Get
			MinMinutePerDay = mvarMinMinutePerDay
		End Get
		Set(ByVal Value As Short)
			mvarMinMinutePerDay = Value
		End Set
	End Property

	Public Property MaxMinutePerDay() As Short
		Get
			MaxMinutePerDay = mvarMaxMinutePerDay
		End Get
		Set(ByVal Value As Short)
			mvarMaxMinutePerDay = Value
		End Set
	End Property

	Public Property Calculate() As Byte
		Get
			Calculate = mvarCalculate
		End Get
		Set(ByVal Value As Byte)
			mvarCalculate = Value
		End Set
	End Property

	''' <summary>
	''' End of the daily window, 23:59 by default, so a new record runs from StartHour 00:00 to one
	''' minute before midnight.
	''' </summary>
	Public Property EndHour() As GBasic.GBDate
		Get
			EndHour = mvarEndHour
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarEndHour = Value
		End Set
	End Property

	Public Property StartHour() As GBasic.GBDate
		Get
			StartHour = mvarStartHour
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarStartHour = Value
		End Set
	End Property


	Public Property Ticket_usage() As Short
		Get
			Ticket_usage = mvarTicket_Usage
		End Get
		Set(ByVal Value As Short)
			mvarTicket_Usage = Value
		End Set
	End Property


	Public Property Ticket_Code() As GBasic.GBString
		Get
			Ticket_Code = mvarTicket_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarTicket_Code = Value
		End Set
	End Property

	Public Property ManagementModel_Code() As GBasic.GBString
		Get
			ManagementModel_Code = mvarManagementModel_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarManagementModel_Code = Value
		End Set
	End Property


	''' <summary>
	''' Stored as a Byte; new records default to the ski time card value of ECardType.
	''' </summary>
	Public Property CardType() As Byte
		Get
			CardType = mvarCardType
		End Get
		Set(ByVal Value As Byte)
			mvarCardType = Value
		End Set
	End Property

	Public Property CompanyCode() As GBasic.GBString
		Get
			CompanyCode = mvarCompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCompanyCode = Value
		End Set
	End Property


	Public Property InsertDate() As GBasic.GBDate
		Get
			InsertDate = mvarInsertDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarInsertDate = Value
		End Set
	End Property

	Public Property UpdateDate() As GBasic.GBDate
		Get
			UpdateDate = mvarUpdateDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarUpdateDate = Value
		End Set
	End Property
	''' <summary>
	''' Writes through .Value on the wrapper fields, so it must run only after New has created them,
	''' or the first assignment hits a Nothing reference.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
        mvarCompanyCode.Value = ""
        mvarCardType = GData.GDeclaration.ECardType.EGDCSkiTimeCard
        mvarManagementModel_Code.Value = ""
        mvarTicket_Code.Value = ""
        mvarTicket_Usage = 0
        mvarStartHour.Value = #12:00:00 AM#
        mvarEndHour.Value = #11:59:00 PM#
        mvarCalculate = 0
        mvarMaxMinutePerDay = 0
        mvarMinMinutePerDay = 0
        ' Both stamps are set at construction; nothing in this class refreshes UpdateDate
        ' afterwards.
        mvarInsertDate.Value = Now
        mvarUpdateDate.Value = Now
    End Sub
    ''' <summary>
    ''' Creates every wrapper object, including the public TicketLabel, before
    ''' Class_Initialize_Renamed runs, because that routine depends on them existing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarCompanyCode = New GBasic.GBString
        mvarManagementModel_Code = New GBasic.GBString
        mvarTicket_Code = New GBasic.GBString
        mvarStartHour = New GBasic.GBDate
        mvarEndHour = New GBasic.GBDate
        mvarStartSkiStartHour = New GBasic.GBBoolean
        mvarInsertDate = New GBasic.GBDate
        mvarUpdateDate = New GBasic.GBDate
        TicketLabel = New GBasic.GBString
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Opens the modal mdiTicketTempo dialog with the given cashier, the management model and this
    ''' record, so edits made there act on this instance. The form is disposed as soon as ShowDialog
    ''' returns.
    ''' </summary>
    Public Sub ShowMe(ByRef Cashier As GData.GCashier, ByRef ManagementModel As GManagementModel)
        Dim MDI As mdiTicketTempo
        MDI = New mdiTicketTempo
        With MDI
            .Cashier = Cashier
            .ManagementModel = ManagementModel
            .TicketTempo = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub
End Class
