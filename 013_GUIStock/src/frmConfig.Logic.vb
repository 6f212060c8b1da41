' Edits two settings: the logo picture path and the flow reason list used by stock. On load, the
' form reads the cashier's "SSTKUpdate" permission, fills the fields, points the combo at its data
' and enables controls to match. OK saves the path, reloads the main form's background for
' non-admin cashiers, stores the company and list codes, and closes only if the update succeeds.
' Closing the form also closes the combo's connection.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class frmConfig
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set once in Load, before UpdateContext reads it to enable or disable the editing controls.
	''' </summary>
	Private AllowUpd As Boolean '< is allowed to Update
	
	'-UPGRADE_NOTE: Automatically generated code was moved to the Windows Form Designer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Enum EfrmConfig
		''' <summary>
		''' Values are implicit (0 to 6 in declaration order) and serve as message IDs, so
		''' reordering or inserting members changes which text each label receives.
		''' </summary>
		ETitle
		EcmdOK
		EcmdCancel
		EcmdSearch
		ElblLogo
		EPicture
        ElblFlowReasonList
	End Enum
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' The path is saved before the admin check, so it is stored for every cashier.
		GGlobal.UI.Config.PicturePath = Trim(mskLogo.Text)
		
		If Not GGlobal.UI.Cashier.IsAdmin() Then
			' Kept so the previous image can be disposed once it has been replaced.
			Dim OldImage As System.Drawing.Image = frmMain.DefInstance.BackgroundImage
			If GGlobal.UI.Config.PicturePath <> "" Then
				' FromFile throws for a missing or unreadable file; the catch clears the
				' background instead of aborting the save.
				Try 
					'UPGRADE_WARNING: Picture property frmMain.Image was upgraded to frmMain.BackgroundImage which has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
					frmMain.DefInstance.BackgroundImage = System.Drawing.Image.FromFile(GGlobal.UI.Config.PicturePath)
				Catch 
					'UPGRADE_WARNING: Picture property frmMain.Image was upgraded to frmMain.BackgroundImage which has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
					frmMain.DefInstance.BackgroundImage = Nothing
				End Try
			Else 
				'UPGRADE_WARNING: Picture property frmMain.Image was upgraded to frmMain.BackgroundImage which has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				frmMain.DefInstance.BackgroundImage = Nothing
			End If
			' Frees the old image's resources, but never disposes an image still shown as the
			' background.
			If Not OldImage Is Nothing AndAlso Not OldImage Is frmMain.DefInstance.BackgroundImage Then OldImage.Dispose()
		End If

        ' The list code is stored with the current company's code, matching the company filter
        ' used to load the combo.
        GGlobal.StockConfig.FlowReasonListCompanyCode.Value = GGlobal.UI.Company.Code.Value
        GGlobal.StockConfig.FlowReasonListCode.Value = GcmbFlowReasonList.BoundText
        ' If Update returns False, the form stays open so the user can retry or cancel.
        If GGlobal.StockConfig.Update(True) Then
            Me.Close()
        End If
	End Sub
	
	Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
		GUI.GGUI.PicBrowser(mskLogo.Text)
    End Sub

	Private Sub frmConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		AllowUpd = GGlobal.UI.Cashier.Allow("SSTKUpdate")

		mskLogo.Text = GGlobal.UI.Config.PicturePath

        ' The combo's data source is set before the saved code is selected.
        LoadGcmbFlowReasonList()
        GcmbFlowReasonList.BoundText = GGlobal.StockConfig.FlowReasonListCode.Value

		'Load messages
		loadMessage()
		
		UpdateContext()
		
		' Stops the user from shrinking the form below its loaded size.
		MinimumSize = Size
	End Sub
	
	
	'---------------------------------------------------
	'---loadMessage : Load message
	Private Sub loadMessage()
		
		
		cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmConfig, EfrmConfig.EcmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmConfig, EfrmConfig.EcmdCancel)
		Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmConfig, EfrmConfig.ETitle)
		lblLogo.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmConfig, EfrmConfig.ElblLogo)
        lblFlowReasonList.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmConfig, EfrmConfig.ElblFlowReasonList)
		
	End Sub
	
	'---------------------------------------------------
	'---UpdateContext :
	Private Sub UpdateContext()
		
		' Without permission, only Cancel stays usable for the logo settings.
		cmdOK.Enabled = AllowUpd
		cmdSearch.Enabled = AllowUpd
		mskLogo.Enabled = AllowUpd
		
	End Sub

    'Load FlowReasonList
    Private Sub LoadGcmbFlowReasonList()

        Dim SQLQuery As String
        ' For example, Code " R1 " and Label "Return" give MICode "R1" and CodeLabel "R1 Return".
        SQLQuery = "SELECT LTRIM(RTRIM(Code)) AS MICode, "
        SQLQuery = SQLQuery & "LTRIM(RTRIM(Code))+' '+LTRIM(RTRIM(Label)) AS CodeLabel"
        SQLQuery = SQLQuery & " FROM InfoList"
        ' The comparison text is appended directly after CompanyCode, so the returned fragment
        ' must include the operator and value.
        SQLQuery = SQLQuery & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal()

        GcmbFlowReasonList.DSN = GGlobal.GDataGDGlobal_definst.GD.DSN
        GcmbFlowReasonList.SQL = SQLQuery
        ' BoundText reads this column, so cmdOK saves the trimmed code, not the label.
        GcmbFlowReasonList.BoundColumn = "MICode"
        GcmbFlowReasonList.ListField = "CodeLabel"

    End Sub

    Private Sub frmConfig_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        GcmbFlowReasonList.GConnectClose()
    End Sub
End Class
