' Modal dialog that edits one age-section record: a minimum and maximum age, each with a
' comparison sign, a price group and a customer type. ShowMe stores the company code, the model
' and the create flag, then opens the form. Load fills captions and combo sources and, when
' editing, copies the model's values into the controls. Every change handler recomputes whether OK
' is allowed. OK writes the control values into MyAgeSection, Cancel leaves it as it was, and
' closing the form shuts the combos' connections.
Option Strict Off
Option Explicit On
Friend Class frmNewAgeSection
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Each value is passed with the form's id to MMessage.FindMessage to look up that control's
	''' caption.
	''' </summary>
	Private Enum ELabel
		ELTitle = 0
		
		ELlblSection = 1
		ELlblAge = 2
		ELlblPriceGroup = 3
		ELlblCustomerType = 4 'Catégorie de clientèle :
		ELcmdOK = 5 'OK
		ELcmdCancel = 6
		
		ELAgeLabel = 7
	End Enum
	
	
	''' <summary>
	''' When False, Load fills the controls from MyAgeSection instead of leaving them blank.
	''' </summary>
	Private bMyCreate As Boolean
	Private MyCompanyCode As GBasic.GBString 'Company Code
	Private MyAgeSection As GAgeSectionModel
	
	''' <summary>
	''' The fields must be set before ShowDialog, because the Load handler runs inside ShowDialog
	''' and reads them.
	''' </summary>
	Function ShowMe(ByVal CompanyCode As GBasic.GBString, ByVal AgeSection As GAgeSectionModel, ByVal bCreate As Boolean) As System.Windows.Forms.DialogResult
        MyCompanyCode = CompanyCode

        MyAgeSection = AgeSection
        bMyCreate = bCreate
        Return Me.ShowDialog()
    End Function
	
	Private Sub LoadMessage()
		Me.Text = MMessage.FindMessage(eSelsaRen.frmNewAgeSection, ELabel.ELTitle)
		lblSection.Text = MMessage.FindMessage(eSelsaRen.frmNewAgeSection, ELabel.ELlblSection)
		lblAge.Text = MMessage.FindMessage(eSelsaRen.frmNewAgeSection, ELabel.ELlblAge)
		lblPriceGroup.Text = MMessage.FindMessage(eSelsaRen.frmNewAgeSection, ELabel.ELlblPriceGroup)
		lblCustomerType.Text = MMessage.FindMessage(eSelsaRen.frmNewAgeSection, ELabel.ELlblCustomerType)
		
		cmdOK.Text = MMessage.FindMessage(eSelsaRen.frmNewAgeSection, ELabel.ELcmdOK)
		cmdCancel.Text = MMessage.FindMessage(eSelsaRen.frmNewAgeSection, ELabel.ELcmdCancel)
	End Sub
	
	
	''' <summary>
	''' Both sign combos start on Supérieur. Each list shows trimmed "code label" text and binds the
	''' trimmed code, so Code ' A1 ' with Label 'Adult' gives LCode 'A1' and LLabel 'A1 Adult'. The
	''' price group list leaves out GD.ReservedPriceGroup.
	''' </summary>
	Private Sub LoadCombo()
        Dim MySQL As String
		
		GEcboMin.Language = GB.Language
		GEcboMin.DatabaseName = MMessage.Source
		GEcboMin.Domain = CStr(GENUMCredit.Signe)
		GEcboMin.BoundText = CStr(GENUMCreditSign.Supérieur)
		
		GEcboMax.Language = GB.Language
		GEcboMax.DatabaseName = MMessage.Source
		GEcboMax.Domain = CStr(GENUMCredit.Signe)
		GEcboMax.BoundText = CStr(GENUMCreditSign.Supérieur)
		
		MySQL = "SELECT LTRIM(RTRIM(Code)) AS LCode,"
		MySQL = MySQL & "LTRIM(RTRIM(Code))+' '+LTRIM(RTRIM(Label)) AS LLabel"
		MySQL = MySQL & " FROM PriceGroup"
        MySQL = MySQL & " WHERE CompanyCode " & MyCompanyCode.VBtoSQLEgal
		MySQL = MySQL & " AND Code" & GD.ReservedPriceGroup.VBtoSQLDiff
		MySQL = MySQL & " ORDER BY Code"
		
		GcboPriceGroup.DSN = GD.DSN
		GcboPriceGroup.SQL = MySQL
		GcboPriceGroup.BoundColumn = "LCode"
		GcboPriceGroup.ListField = "LLabel"
		
		MySQL = "SELECT LTRIM(RTRIM(Code)) AS LCode,"
		MySQL = MySQL & "LTRIM(RTRIM(Code))+' '+LTRIM(RTRIM(Label)) AS LLabel"
		MySQL = MySQL & " FROM CustomerType"
        MySQL = MySQL & " WHERE CompanyCode " & MyCompanyCode.VBtoSQLEgal
		MySQL = MySQL & " ORDER BY Code"
		
		GcboCustomerType.DSN = GD.DSN
		GcboCustomerType.SQL = MySQL
		GcboCustomerType.BoundColumn = "LCode"
		GcboCustomerType.ListField = "LLabel"
	End Sub
	
	
	''' <summary>
	''' OK needs both ages and a price group; the signs and the customer type may stay empty.
	''' </summary>
	Private Sub UpdateContext()
		cmdOK.Enabled = GNumMin.Text <> "" And GNumMax.Text <> "" And GcboPriceGroup.BoundText <> ""
	End Sub
	
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	
	
	''' <summary>
	''' Only non-empty age text is checked before this point, so CShort raises an error for text
	''' that is not a number or lies outside -32768 to 32767.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		With MyAgeSection
            .MinAge = CShort(GNumMin.Text)
			.MinSign = GEcboMin.BoundText
			.MaxSign = GEcboMax.BoundText
            .MaxAge = CShort(GNumMax.Text)
			.PriceGroup_Code.Value = GcboPriceGroup.BoundText
			.CustomerType_Code.Value = GcboCustomerType.BoundText
		End With
		
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
    End Sub

    ''' <summary>
    ''' This runs on every activation, so focus returns to the minimum age each time the form is
    ''' brought back.
    ''' </summary>
    Private Sub frmNewAgeSection_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        GNumMin.Focus()
    End Sub

    Private Sub frmNewAgeSection_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
		LoadMessage()
		LoadCombo()
		
		' Runs after LoadCombo, so the combos already have their domain and SQL when their
		' BoundText is set.
		If Not bMyCreate Then
            GNumMin.Text = CStr(MyAgeSection.MinAge)
			GEcboMin.BoundText = MyAgeSection.MinSign
			GEcboMax.BoundText = MyAgeSection.MaxSign
            GNumMax.Text = CStr(MyAgeSection.MaxAge)
			GcboPriceGroup.BoundText = MyAgeSection.PriceGroup_Code.Value
			GcboCustomerType.BoundText = MyAgeSection.CustomerType_Code.Value
		End If
		' Called here so OK starts in the right state, including in create mode where nothing has
		' been entered.
		UpdateContext()
		
		Me.Cursor = Cursors.Default
	End Sub


    Private Sub frmNewAgeSection_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed


        ' Errors are ignored so that a failure on one combo still lets the other connections
        ' close.
        On Error Resume Next

        GEcboMin.GConnectClose()
        GEcboMax.GConnectClose()
        GcboPriceGroup.GConnectClose()
        GcboCustomerType.GConnectClose()

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Each change handler below re-evaluates the OK button through UpdateContext.
    ''' </summary>
    Private Sub GcboCustomerType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcboCustomerType.Change
        UpdateContext()

    End Sub
	
	
	Private Sub GcboPriceGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcboPriceGroup.Change
		UpdateContext()
		
	End Sub
	
	Private Sub GEcboMax_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEcboMax.Change
		UpdateContext()
		
	End Sub
	
	Private Sub GEcboMin_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEcboMin.Change
        UpdateContext()
	End Sub
	
	Private Sub GNumMax_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumMax.Change
		UpdateContext()
	End Sub

    Private Sub GNumMin_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumMin.Change
        UpdateContext()
    End Sub
End Class
