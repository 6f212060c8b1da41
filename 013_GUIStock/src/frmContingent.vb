' Edits one stock contingent (a capped quantity tied to a group, an optional contract customer, an
' optional price group and a calendar mode) and saves it by add or update inside a stock
' transaction. Load fills the combos from SQL, copies the contingent into the controls and then
' clears the Modify flag that those assignments raised. Every change handler sets Modify and calls
' UpdateContext, which validates fields, enables OK and Delete, and locks key fields once dated
' flows exist. The flows tab is built lazily on first view and lists each flow date with its
' quantity and the rest left against the contingent quantity.
Imports GUI.GDeclaration
Public Class frmContingent
    ''' <summary>
    ''' The object being edited, passed to the constructor; cmdOK_Click writes the form values back
    ''' into it before AddNew or Update.
    ''' </summary>
    Private contingent As GStock.GContingent
    ''' <summary>
    ''' GCreate means no group code yet (a brand-new record); GcreateFrom means an empty code but an
    ''' existing group, so the record is also saved with AddNew under the code typed in mskCode.
    ''' </summary>
    Private GCreate As Boolean
    Private GcreateFrom As Boolean
    Private Modify As Boolean
    Private AllowUpd As Boolean
    ''' <summary>
    ''' Each value is the key of a caption looked up by GetMessage; the list starts at 1, and ECREST
    ''' is pinned to 10, so 9 is unused and the members after it run 11 to 16.
    ''' </summary>
    Private Enum EContingent
        ElblGroup = 1
        ElblB2B
        ElblPriceCat
        ElblCalendar
        ElblPeriod
        ElblQuantity
        ETabFlow
        ECFLOWDATE
        ECREST = 10
        ECQuantity
        EgrpValidity
        EbtnDay
        EbtnPeriod
        EbtnPerformance
        EcmdDeleteFlows
    End Enum
    ''' <summary>
    ''' Holds the chosen calendar code so LoadGcmbPeriodType can filter period types on it;
    ''' CalendarType likewise drives both combo queries.
    ''' </summary>
    Dim CalendarCode As New GBasic.GBString
    Dim CalendarType As GData.GDeclaration.ECalendarType
    Dim XFlow As New GUI.GXArray
    Dim nbFlow As Integer
    ''' <summary>
    ''' Column indexes shared by the XFlow array and TdbGrid1; NBCOL is the column count used to
    ''' size XFlow.
    ''' </summary>
    Private Const CFLOWDATE As Short = 0
    Private Const CQUANTITY As Short = 1
    Private Const CREST As Short = 2
    Private Const NBCOL As Short = 3
    Dim CurRow As String
    Private tabFlowLoaded As Boolean = False

    ''' <summary>
    ''' Setting controls here fires their change handlers, which set Modify and call UpdateContext,
    ''' so Modify is reset to False only as the last state change.
    ''' </summary>
    Private Sub frmContingent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An empty group code is what marks the contingent as new.
        GCreate = contingent.GroupCode.Value = ""
        AllowUpd = GGlobal.UI.Cashier.Allow("SSTKQuotaUpdate")
        GcreateFrom = False
        Me.CmdDelete.Enabled = False
        LoadGcmbPriceGroup()
        LoadGcmbB2B()
        LoadGcmbGroup()
        ' With no code the user types one in mskCode; with a code the read-only label shows it and
        ' the mask box is hidden but still holds the text, so UpdateContext's code check passes.
        If String.IsNullOrEmpty(contingent.Code.Value) Then
            Me.lblCodeValue.Visible = False
            If Not GCreate Then
                GcreateFrom = True
            End If
        Else
            Me.mskCode.Text = contingent.Code.Value
            Me.mskCode.Visible = False
        End If
        If GCreate Then
            Me.BtnDay.Checked = True
            Me.GcmbCalendar.Enabled = False
            Me.GcmbPeriodType.Enabled = False
            CalendarType = GData.GDeclaration.ECalendarType.EDay
        Else
            ' Only the flow count is taken here; it is what makes UpdateContext lock the group,
            ' customer, price group and validity controls.
            Dim D As Dictionary(Of Date, Integer) = contingent.GetAllCapacities
            nbFlow = D.Count
            Me.GcmbPriceGroup.BoundText = contingent.PriceCategoryCode.Value
            Me.txtLabel.Text = contingent.Label.Value
            Me.lblCodeValue.Text = contingent.Code.Value
            Me.GcmbGroup.BoundText = contingent.GroupCode.Value
            Me.GcmbB2B.BoundText = contingent.B2BCode.Value
            Me.mskQty.Text = contingent.Quantity.ToString
            CalendarType = contingent.CalendarType
        End If
        Select Case CalendarType
            Case GData.GDeclaration.ECalendarType.EDay
                Me.BtnDay.Checked = True
            Case GData.GDeclaration.ECalendarType.EPerformance
                Me.BtnPerformance.Checked = True
            Case Else
                Me.BtnPeriod.Checked = True
        End Select


        ' The calendar list is filtered by CalendarType, which must already be set above, and the
        ' period list needs CalendarCode, so the three steps keep this order.
        If Not String.IsNullOrEmpty(contingent.CalendarCode.Value) Then
            LoadGcmbCalendar()
            Me.GcmbCalendar.BoundText = contingent.CalendarCode.Value
            CalendarCode.Value = contingent.CalendarCode.Value
            LoadGcmbPeriodType()
            Me.GcmbPeriodType.BoundText = contingent.PeriodTypeCode.Value
        End If
        LoadMessage()
        UpdateContext()
        Modify = False
        ' Stops the form from being shrunk below the size it opened at.
        Me.MinimumSize = Me.Size
    End Sub
  
    Private Sub LoadGcmbPriceGroup()
        Dim SQLQuery As String
        SQLQuery = "SELECT ltrim(rtrim(Code)) as CCode, Code+' '+Label As CodeLabel"
        ' VBtoSQLEgal is appended straight after the column name, so it supplies the comparison
        ' and value; each combo query below is filtered to the current company this way.
        SQLQuery = SQLQuery & " FROM PriceGroup WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        ' Only price groups whose Type is not 0 are offered.
        SQLQuery = SQLQuery & " AND Type <> 0"
        GcmbPriceGroup.DSN = GGlobal.GD.DSN
        GcmbPriceGroup.SQL = SQLQuery
        GcmbPriceGroup.BoundColumn = "CCode"
        GcmbPriceGroup.ListField = "CodeLabel"
    End Sub
    Private Sub LoadGcmbB2B()
        Dim SQLQuery As String
        SQLQuery = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel"
        SQLQuery = SQLQuery & " FROM ContractCustomer WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        GcmbB2B.DSN = GGlobal.GD.DSN
        GcmbB2B.SQL = SQLQuery
        GcmbB2B.BoundColumn = "CCode"
        GcmbB2B.ListField = "CodeLabel"
    End Sub
    Private Sub LoadGcmbGroup()
        Dim SQLQuery As String
        SQLQuery = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        SQLQuery = SQLQuery & " FROM TGroup WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        ' Only groups of the contingent group type are listed, the same type cmdOK_Click stores in
        ' GroupType.
        SQLQuery = SQLQuery & " AND GroupType_Code" & GGlobal.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EContingent).VBtoSQLEgal
        GcmbGroup.DSN = GGlobal.GD.DSN
        GcmbGroup.SQL = SQLQuery
        GcmbGroup.BoundColumn = "CCode"
        GcmbGroup.ListField = "CodeLabel"
    End Sub
    Private Sub LoadGcmbCalendar()
        Dim SQLQuery As String
        SQLQuery = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        SQLQuery = SQLQuery & " FROM Calendar WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        ' CalendarType is concatenated as its enum number, so the list matches whichever mode
        ' button was last checked.
        SQLQuery = SQLQuery & " AND Type=" & CalendarType
        GcmbCalendar.DSN = GGlobal.GD.DSN
        GcmbCalendar.SQL = SQLQuery
        GcmbCalendar.BoundColumn = "CCode"
        GcmbCalendar.ListField = "CodeLabel"
    End Sub
    Private Sub LoadGcmbPeriodType()
        Dim SQLQuery As String
        SQLQuery = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        SQLQuery = SQLQuery & " FROM PeriodType WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        SQLQuery = SQLQuery & " AND Calendar_Code" & CalendarCode.VBtoSQLEgal
        SQLQuery = SQLQuery & " AND Calendar_Type=" & CalendarType
        GcmbPeriodType.DSN = GGlobal.GD.DSN
        GcmbPeriodType.SQL = SQLQuery
        GcmbPeriodType.BoundColumn = "CCode"
        GcmbPeriodType.ListField = "CodeLabel"
    End Sub
    ''' <summary>
    ''' Sets the title and every caption; generic captions come from global messages, the form's own
    ''' from GetMessage.
    ''' </summary>
    Private Sub LoadMessage()
        Dim mVarMsg As GUI.GTranslator
        Me.Text = GGlobal.UI.GetFormTitle(GData.GDeclaration.EObjectType.EContingent, contingent.Code.Value)
        mVarMsg = GGlobal.GU.Translator
        Me.cmdOK.Text = mVarMsg.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        Me.cmdCancel.Text = mVarMsg.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        Me.CmdDelete.Text = mVarMsg.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
        Me.fraIdentification.Text = mVarMsg.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EIdentification)
        Me.lblCode.Text = mVarMsg.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
        Me.lblLabel.Text = mVarMsg.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
        Me.lblB2B.Text = GetMessage(EContingent.ElblB2B)
        Me.lblCalendar.Text = GetMessage(EContingent.ElblCalendar)
        Me.lblGroup.Text = GetMessage(EContingent.ElblGroup)
        Me.lblPeriod.Text = GetMessage(EContingent.ElblPeriod)
        Me.lblPriceGroup.Text = GetMessage(EContingent.ElblPriceCat)
        Me.lblQty.Text = GetMessage(EContingent.ElblQuantity)
        Me.grpValid.Text = GetMessage(EContingent.EgrpValidity)
        Me.BtnDay.Text = GetMessage(EContingent.EbtnDay)
        Me.BtnPeriod.Text = GetMessage(EContingent.EbtnPeriod)
        Me.BtnPerformance.Text = GetMessage(EContingent.EbtnPerformance)
        Me.TabControl1.TabPages(0).Text = mVarMsg.GetCleanMessage(mVarMsg.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGeneral))
        Me.TabControl1.TabPages(1).Text = GetMessage(EContingent.ETabFlow)

        Me.TdbGrid1.Columns(CFLOWDATE).Caption = GetMessage(EContingent.ECFLOWDATE)
        Me.TdbGrid1.Columns(CQUANTITY).Caption = GetMessage(EContingent.ECQuantity)
        Me.TdbGrid1.Columns(CREST).Caption = GetMessage(EContingent.ECREST)
        mVarMsg = Nothing


    End Sub
    Private Function GetMessage(ByVal code As EContingent) As String
        GetMessage = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmContingent, CShort(code))
    End Function
    ''' <summary>
    ''' VB's And does not short-circuit, so every IsFieldValid call runs and marks its label even
    ''' after Ok has turned False.
    ''' </summary>
    Private Sub UpdateContext()
        Dim Ok As Boolean
        Ok = AllowUpd
        Ok = Ok And (GGlobal.GU.IsFieldValid(Me.mskCode.Text <> "", Me.lblCode))
        Ok = Ok And (GGlobal.GU.IsFieldValid(Me.txtLabel.Text <> "", Me.lblLabel))
        Ok = Ok And (GGlobal.GU.IsFieldValid(Me.GcmbGroup.BoundText <> "", Me.lblGroup))
        Dim vQty As Integer
        ' The quantity must parse as an integer above zero: "0" or "abc" both leave OK disabled
        ' and mark lblQty.
        If Integer.TryParse(Me.mskQty.Text, vQty) Then
            Ok = Ok And (vQty > 0)
            GGlobal.GU.IsFieldValid(vQty > 0, Me.lblQty)
        Else
            Ok = False
            GGlobal.GU.IsFieldValid(False, Me.lblQty)
        End If
        ' Calendar and period are required only for period or performance mode; in day mode their
        ' labels are marked valid with True.
        If Not Me.BtnDay.Checked Then
            Ok = Ok And (GGlobal.GU.IsFieldValid(Me.GcmbCalendar.BoundText <> "", Me.lblCalendar))
            Ok = Ok And (GGlobal.GU.IsFieldValid(Me.GcmbPeriodType.BoundText <> "", Me.lblPeriod))
        Else
            Ok = Ok And (GGlobal.GU.IsFieldValid(True, Me.lblCalendar))
            Ok = Ok And (GGlobal.GU.IsFieldValid(True, Me.lblPeriod))
        End If

        Me.cmdOK.Enabled = Ok
        ' Delete needs a valid form and at least one flow; after LoadGrid drops nbFlow to 0 this
        ' turns Delete off.
        Me.CmdDelete.Enabled = Ok And nbFlow >= 1
        ' Once flows exist the grouping and validity choices are frozen; nothing in this class
        ' sets these four controls back to enabled.
        If Ok AndAlso nbFlow > 0 Then
            Me.grpValid.Enabled = False
            Me.GcmbGroup.Enabled = False
            Me.GcmbB2B.Enabled = False
            Me.GcmbPriceGroup.Enabled = False
        End If
    End Sub

    Public Sub New(ByVal Conting As GStock.GContingent)
        InitializeComponent()
        Me.contingent = Conting

    End Sub

    ''' <summary>
    ''' CalendarCode is updated before the period types are reloaded, since LoadGcmbPeriodType
    ''' filters on it.
    ''' </summary>
    Private Sub GcmbCalendar_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GcmbCalendar.Change

        CalendarCode.Value = Me.GcmbCalendar.BoundText
        LoadGcmbPeriodType()
        UpdateContext()
        Modify = True

    End Sub


    Private Sub GcmbB2B_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GcmbB2B.Change

        UpdateContext()
        Modify = True

    End Sub

    
    Private Sub GcmbGroup_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GcmbGroup.Change

        UpdateContext()
        Modify = True

    End Sub

    Private Sub GcmbPeriodType_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GcmbPeriodType.Change

        UpdateContext()
        Modify = True

    End Sub

    Private Sub GcmbPriceGroup_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GcmbPriceGroup.Change

        UpdateContext()
        Modify = True

    End Sub

    Private Sub mskCode_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mskCode.Change

        UpdateContext()
        Modify = True

    End Sub

    ''' <summary>
    ''' With Modify False nothing is written and Ok stays True, so the form simply closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim Ok As Boolean
        Ok = True
        If Modify Then

            Me.Cursor = Cursors.WaitCursor
            GStock.GGStock.BeginTransaction()
            Me.contingent.Label.Value = Me.txtLabel.Text
            ' Each optional link stores its company code only when a code is chosen; an empty
            ' choice clears both parts.
            If String.IsNullOrEmpty(Me.GcmbB2B.BoundText) Then
                Me.contingent.B2BCompanyCode.Value = String.Empty
                Me.contingent.B2BCode.Value = String.Empty
            Else
                Me.contingent.B2BCompanyCode.Value = GGlobal.UI.Company.Code.Value
                Me.contingent.B2BCode.Value = Me.GcmbB2B.BoundText
            End If
            If Me.BtnDay.Checked Then
                Me.contingent.CalendarType = GData.GDeclaration.ECalendarType.EDay
                Me.contingent.CalendarCompanyCode.Value = String.Empty
                Me.contingent.CalendarCode.Value = String.Empty
            ElseIf Me.BtnPerformance.Checked Then
                Me.contingent.CalendarType = GData.GDeclaration.ECalendarType.EPerformance
                Me.contingent.CalendarCompanyCode.Value = GGlobal.UI.Company.Code.Value
                Me.contingent.CalendarCode.Value = Me.GcmbCalendar.BoundText
            Else
                Me.contingent.CalendarType = GData.GDeclaration.ECalendarType.ETime
                Me.contingent.CalendarCompanyCode.Value = GGlobal.UI.Company.Code.Value
                Me.contingent.CalendarCode.Value = Me.GcmbCalendar.BoundText
            End If
            Me.contingent.GroupCompanyCode.Value = GGlobal.UI.Company.Code.Value
            Me.contingent.GroupCode.Value = Me.GcmbGroup.BoundText
            Me.contingent.GroupType = GGlobal.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EContingent)

            ' The period type is stored empty in day mode or with no calendar, otherwise the
            ' selected period type.
            Me.contingent.PeriodTypeCode.Value = CType(IIf(Me.BtnDay.Checked OrElse Me.GcmbCalendar.BoundText = "", "", Me.GcmbPeriodType.BoundText), String)

            If String.IsNullOrEmpty(Me.GcmbPriceGroup.BoundText) Then
                Me.contingent.PriceCategoryCompanyCode.Value = String.Empty
                Me.contingent.PriceCategoryCode.Value = String.Empty
            Else
                Me.contingent.PriceCategoryCompanyCode.Value = GGlobal.UI.Company.Code.Value
                Me.contingent.PriceCategoryCode.Value = Me.GcmbPriceGroup.BoundText
            End If
            ' CInt cannot fail here in normal use because OK is enabled only when mskQty parses to
            ' a positive integer.
            Me.contingent.Quantity = CInt(Me.mskQty.Text)




            If GCreate Or GcreateFrom Then
                Me.contingent.Code.Value = Trim(Me.mskCode.Text)
                Me.contingent.CompanyCode.Value = GGlobal.UI.Company.Code.Value
                Ok = Me.contingent.AddNew(False)
            Else
                Ok = Me.contingent.Update(False)
            End If
            ' The transaction opened above is committed or rolled back according to Ok; on failure
            ' the form stays open and shows GGlobal.GB.Error.
            GStock.GGStock.EndTransaction(Ok)
            Me.Cursor = Cursors.Default
        End If
        If Ok Then
            Modify = False
            Me.Close()
        Else
            GUI.GErrorMessage.Display(GGlobal.GB.Error, True, "")
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        ' The flows grid is built only the first time TabPage2 is shown; tabFlowLoaded stops later
        ' tab switches from rebuilding it.
        If Me.TabControl1.SelectedTab Is Me.TabPage2 And Not tabFlowLoaded Then
            Me.Cursor = Cursors.WaitCursor

            InitGrid()
            LoadGrid()
            CurRow = ""
            tabFlowLoaded = True
            UpdateContext()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Fixes column widths and right-aligns the two numeric columns, header included.
    ''' </summary>
    Private Sub InitGrid()
        GUI.GTDBGrid.SetStandardStyle(Me.TdbGrid1, True)
        Me.TdbGrid1.AllowColSelect = False
        Me.TdbGrid1.FetchRowStyles = True
        Me.TdbGrid1.Splits(0).DisplayColumns(CFLOWDATE).Width = 130
        Me.TdbGrid1.Splits(0).DisplayColumns(CQUANTITY).Width = 120
        Me.TdbGrid1.Splits(0).DisplayColumns(CREST).Width = 50

        Me.TdbGrid1.Splits(0).DisplayColumns(CQUANTITY).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        Me.TdbGrid1.Splits(0).DisplayColumns(CQUANTITY).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        Me.TdbGrid1.Splits(0).DisplayColumns(CREST).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        Me.TdbGrid1.Splits(0).DisplayColumns(CREST).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

    End Sub

    ''' <summary>
    ''' Rebuilds XFlow from the contingent's capacities; rows follow the dictionary's enumeration
    ''' order, which CmdDelete_Click relies on to read a row's date back.
    ''' </summary>
    Private Sub LoadGrid()
        Dim D As Dictionary(Of Date, Integer) = contingent.GetAllCapacities
        nbFlow = D.Count
        ' The row count comes from nbFlow, recounted each time the grid is built. With no flows
        ' nbFlow is 0, so the row bounds are 0 to -1.
        XFlow.Redim(0, nbFlow - 1, 0, NBCOL - 1)
        Dim i As Integer = 0
        For Each item As KeyValuePair(Of Date, Integer) In D

            XFlow.Value(i, CFLOWDATE) = CStr(item.Key)
            XFlow.Value(i, CQUANTITY) = CStr(item.Value)
            ' The rest column is the contingent quantity minus the flow's value, e.g. quantity 100
            ' and a flow of 30 show a rest of 70.
            XFlow.Value(i, CREST) = CStr(contingent.Quantity - item.Value)
            i += 1
        Next
        XFlow.BindToGrid(Me.TdbGrid1)
    End Sub

    ''' <summary>
    ''' Switching mode buttons raises CheckedChanged on both the old and the new button, so each
    ''' handler acts only when its button is checked.
    ''' </summary>
    Private Sub BtnDay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDay.CheckedChanged
        If BtnDay.Checked Then
            CalendarType = GData.GDeclaration.ECalendarType.EDay
            Me.GcmbCalendar.Enabled = False
            Me.GcmbPeriodType.Enabled = False
            Me.lblCalendar.Enabled = False
            Me.lblPeriod.Enabled = False
        Else
            Me.GcmbCalendar.Enabled = True
            Me.GcmbPeriodType.Enabled = True
            Me.lblCalendar.Enabled = True
            Me.lblPeriod.Enabled = True
        End If
        Modify = True
        UpdateContext()
    End Sub

    Private Sub txtLabel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLabel.TextChanged
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' CalendarType is set before LoadGcmbCalendar, whose query filters on it; the period type
    ''' combo is not reloaded until a calendar is picked.
    ''' </summary>
    Private Sub BtnPeriod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPeriod.CheckedChanged
        If BtnPeriod.Checked Then
            CalendarType = GData.GDeclaration.ECalendarType.ETime
            LoadGcmbCalendar()
        End If
        Modify = True
        UpdateContext()

    End Sub

    Private Sub BtnPerformance_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPerformance.CheckedChanged
        If BtnPerformance.Checked Then
            CalendarType = GData.GDeclaration.ECalendarType.EPerformance
            LoadGcmbCalendar()
        End If
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' A Bookmark of 0 or more means a grid row is selected; its date is read from XFlow at that
    ''' row and passed to DeleteFlow.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        Dim vD As Date
        If TdbGrid1.Bookmark >= 0 Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then

                vD = CDate(XFlow.Value(TdbGrid1.Bookmark, CFLOWDATE))
                contingent.DeleteFlow(New GBasic.GBDate(vD), True)
                ' Reloading recounts nbFlow, and UpdateContext then disables Delete once no flows
                ' remain.
                LoadGrid()
                UpdateContext()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any edit of the quantity revalidates at once, so OK follows the typed value.
    ''' </summary>
    Private Sub mskQty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskQty.TextChanged
        Modify = True
        UpdateContext()

    End Sub
End Class
