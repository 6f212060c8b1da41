Option Strict Off
Option Explicit On

''' <summary>
''' Picker for one report filter value. The caller sets TypeList and val_Renamed before showing it;
''' on return val_Renamed holds the chosen code or size, or "" after Cancel.
''' </summary>
Friend Class frmValue
	Inherits System.Windows.Forms.Form
	Private Shared m_vb6FormDefInstance As frmValue
	Private Shared m_InitializingDefInstance As Boolean
	Public val_Renamed As GBasic.GBString
	Public TypeList As GGArticle.GDeclaration.EReportCriteria
	''' <summary>
	''' Values are passed as message numbers to FindMessage with 15, so reordering them changes
	''' which text is shown.
	''' </summary>
	Private Enum EfrmValue
		EDefaultTitle
		EcmdOK
		EcmdCancel
		ETMarque
		ETModel
		ETSite
		ETSize
		ETStatus
		ETSupplier
		ETType
	End Enum

	''' <summary>
	''' Button captions and the title come from the message table, so they follow the loaded
	''' language.
	''' </summary>
	Private Sub LoadMessage()

		cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.EcmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.EcmdCancel)
		'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Select Case TypeList
			Case GGArticle.GDeclaration.EReportCriteria.ERCMarque
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.ETMarque)
			Case GGArticle.GDeclaration.EReportCriteria.ERCModel
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.ETModel)
			Case GGArticle.GDeclaration.EReportCriteria.ERCSite
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.ETSite)
			Case GGArticle.GDeclaration.EReportCriteria.ERCSize
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.ETSize)
			Case GGArticle.GDeclaration.EReportCriteria.ERCStatus
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.ETStatus)
			Case GGArticle.GDeclaration.EReportCriteria.ERCSupplier
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.ETSupplier)
			Case GGArticle.GDeclaration.EReportCriteria.ERCType
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.ETType)
			' ReportCritArticleLine and any other criterion get the default title.
			Case Else
				Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmValue, EfrmValue.EDefaultTitle)
		End Select
	End Sub
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

		' An empty value is how the caller tells Cancel apart; Escape also lands here through
		' CancelButton.
		val_Renamed.Value = ""
		Me.Close()

	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		' Only the list that LoadList filled is visible, so the value is read from that one.
		If ListNotSorted.Visible Then
            val_Renamed.Value = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(ListNotSorted, ListNotSorted.SelectedIndex)
        Else
            val_Renamed.Value = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(ListSorted, ListSorted.SelectedIndex)
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If TypeList <> GGArticle.GDeclaration.EReportCriteria.ERCSize Then
            ' The code is everything before the first space in the item built by Formatlst; sizes
            ' are stored bare and returned whole.
            If Trim(val_Renamed.Value) <> "" Then
                val_Renamed.Value = Mid(val_Renamed.Value, 1, InStr(val_Renamed.Value, " ") - 1)
            End If
        End If
        Me.Close()

    End Sub

    Private Sub LoadList()
        Dim StrSQL As String
        Dim iNumeroRow As Integer
        Dim rsRep As GBasic.GMDBResultSet = Nothing
        'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If TypeList = GGArticle.GDeclaration.EReportCriteria.ERCSize Then
            ' Sizes go in the unsorted list so the order from the query's ORDER BY is kept; a
            ' sorted ListBox would reorder them as text.
            ListNotSorted.Visible = True

            StrSQL = "SELECT DISTINCT " & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GGArticleGArticleGlobal_definst.GART.BaseType, "Size") & " AS SSize"
            StrSQL = StrSQL & " FROM Article"
            'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            StrSQL = StrSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
            StrSQL = StrSQL & " AND Size<>''"
            StrSQL = StrSQL & " ORDER BY " & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GGArticleGArticleGlobal_definst.GART.BaseType, "Size")

            GGArticleGArticleGlobal_definst.GART.ExecuteQueryWithResult(StrSQL, rsRep, iNumeroRow)
            Do While Not rsRep.EOF
                ListNotSorted.Items.Add(Trim(rsRep.rdoColumns("SSize").Value))
                rsRep.MoveNext()
            Loop
        Else
            ListSorted.Visible = True
            'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If TypeList = GGArticle.GDeclaration.EReportCriteria.ERCType Or TypeList = GGArticle.GDeclaration.EReportCriteria.ERCGroup Then
                ' Type and article line read tmpGroupTicket through GART; the other lists read
                ' InfoListItem, narrowed to the list code configured for that criterion.
                Select Case TypeList
                    Case GGArticle.GDeclaration.EReportCriteria.ERCType
                        StrSQL = "SELECT Ticket_Code AS Code, Ticket_Label AS Label"
                    Case GGArticle.GDeclaration.EReportCriteria.ERCGroup
                        StrSQL = "SELECT DISTINCT Group_Code AS Code, TGroup_Label AS Label"
                End Select

                StrSQL = StrSQL & " FROM tmpGroupTicket"
                'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                StrSQL = StrSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
                GGArticleGArticleGlobal_definst.GART.ExecuteQueryWithResult(StrSQL, rsRep, iNumeroRow)
            Else
                StrSQL = "SELECT Code, Label"
                StrSQL = StrSQL & " FROM InfoListItem"
                'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                StrSQL = StrSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
                Select Case TypeList
                    'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Case GGArticle.GDeclaration.EReportCriteria.ERCMarque
                        'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        StrSQL = StrSQL & " AND InfoList_Code" & GGArticleGArticleGlobal_definst.GART.ConfMarques.VBtoSQLEgal
                    'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Case GGArticle.GDeclaration.EReportCriteria.ERCModel
                        'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        StrSQL = StrSQL & " AND InfoList_Code" & GGArticleGArticleGlobal_definst.GART.ConfModels.VBtoSQLEgal
                        'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Case GGArticle.GDeclaration.EReportCriteria.ERCSite
                        'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        StrSQL = StrSQL & " AND InfoList_Code" & GGArticleGArticleGlobal_definst.GART.ConfSites.VBtoSQLEgal
                        'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Case GGArticle.GDeclaration.EReportCriteria.ERCStatus
                        'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        StrSQL = StrSQL & " AND InfoList_Code" & GGArticleGArticleGlobal_definst.GART.ConfStatus.VBtoSQLEgal
                        'UPGRADE_WARNING: Couldn't resolve default property of object TypeList. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Case GGArticle.GDeclaration.EReportCriteria.ERCSupplier
                        'UPGRADE_WARNING: Couldn't resolve default property of object VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        StrSQL = StrSQL & " AND InfoList_Code" & GGArticleGArticleGlobal_definst.GART.ConfSuppliers.VBtoSQLEgal
                    ' Leaving here also skips the read loop below, which would otherwise run with
                    ' rsRep still Nothing.
                    Case Else
                        Exit Sub
                End Select
                'UPGRADE_WARNING: Couldn't resolve default property of object GData.ExecuteQueryWithResultNoNbr. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr((StrSQL), rsRep)
            End If
            Do While Not rsRep.EOF
                ' ListSorted is sorted, so items appear ordered by their text, which begins with
                ' the padded code.
                ListSorted.Items.Add(Formatlst(rsRep.rdoColumns("Code").Value, rsRep.rdoColumns("Label").Value))
                rsRep.MoveNext()
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Pads the code with spaces to six characters, left-aligned, then adds one space before the
    ''' label, so Code "AB" with Label "Blue" gives "AB     Blue"; cmdOK relies on that first space
    ''' to cut the code back out.
    ''' </summary>
    Private Function Formatlst(ByVal Code As String, ByVal Label As String) As String
        Dim strTemp As String
        strTemp = Strings.Left(Microsoft.VisualBasic.Compatibility.VB6.Format(Code, "!" & New String("@"c, 6), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), 11) & " " & Label
        Formatlst = strTemp
    End Function

	''' <summary>
	''' Double-click accepts the item the same way as OK.
	''' </summary>
	Private Sub ListSorted_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListSorted.DoubleClick

		cmdOK_Click(cmdOK, New System.EventArgs())

	End Sub

	Private Sub ListNotSorted_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListNotSorted.DoubleClick

		cmdOK_Click(cmdOK, New System.EventArgs())

	End Sub

	''' <summary>
	''' TypeList must be set before the form loads, since both the list contents and the title
	''' depend on it.
	''' </summary>
	Private Sub frmValue_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		LoadList()
		LoadMessage()

	End Sub
End Class
