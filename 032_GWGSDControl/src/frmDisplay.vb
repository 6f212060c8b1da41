' Shows what was read from a data carrier in a modal dialog: one tree node per permission plus an
' optional rental node, the details of the selected node in a two-column list, and the client
' found for the carrier. Display stores the caller's read data and cashier rights in fields, then
' calls ShowDialog. Inside ShowDialog, Load sets captions, builds the tree and sets button states,
' and Shown selects the first node. From then on, selecting a node fills the list and checking
' nodes recomputes which action buttons are enabled. Action buttons set RetAction, may copy the
' checked permissions into SelectedPermissions, and close the form; Display then returns both.
' Tree node indexes also index ReadData.Permissions and arrPermissionInfo.
Option Strict Off
Option Explicit On
Imports GWGSDControl.GGlobal
Friend Class frmDisplay
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Flags for one permission, computed once by InitPermissionInfo from cashier rights, the
	''' permission's own state and the ticket setup; InitDisplay and UpdateContext read them to
	''' decide which buttons appear and which are enabled.
	''' </summary>
	Private Class GPermissionInfo
		Public Label As String
		Public IsTicket As Boolean
		Public IsReloadable As Boolean
		Public IsCancelable As Boolean
		Public IsRefundable As Boolean
		Public IsDeleteable As Boolean
	End Class
	
	''' <summary>
	''' Runs parallel to ReadData.Permissions: element k describes tree node k. When nothing was
	''' read it is an empty array rather than Nothing, so For Each works and GetUpperBound(0)
	''' returns -1.
	''' </summary>
	Private arrPermissionInfo() As GPermissionInfo
	''' <summary>
	''' Built only by MakeSelectedPermission, which is called from the cancel, refund, reload and
	''' recycle-permission buttons; Display passes it back through its ByRef argument.
	''' </summary>
	Private SelectedPermissions As GSDControl.GPermissionCollection
    ''' <summary>
    ''' Number of tree nodes that are permissions; a node whose index is equal to or above this
    ''' value is the rental node.
    ''' </summary>
    Dim nCountPermissionControl As Integer = 0
    ''' <summary>
    ''' Index of the node whose data the list shows now. Load sets it to -1 so that the first
    ''' selection, even of node 0, fills the list.
    ''' </summary>
    Dim LastPermission As Integer
    ''' <summary>
    ''' Detail text of the permission shown last, kept so a double-click on the list can add it
    ''' without reloading the permission.
    ''' </summary>
    Dim SDetails As String
    ''' <summary>
    ''' Becomes True on the first double-click on the list and stays True, so every permission shown
    ''' after that also gets its detail rows.
    ''' </summary>
    Dim bDetails As Boolean
	
	''' <summary>
	''' Read result supplied by Display; its Permissions, Rental, PersoClient, DataCarrierId and
	''' error status drive every part of the display.
	''' </summary>
	Private ReadData As GSDControl.IReaderPermission.ReadPermissionData
	
	Private CurrentPriceGroup As GData.GPriceGroup
	Private CurrentCompanyCode As String
	''' <summary>
	''' Client found from the carrier's client code in InitDisplay; the B2C customer row and the
	''' consumption button reuse it.
	''' </summary>
	Private KCClient As GGCLient.GClient
	Private AllowCancel As Boolean
	Private AllowRefund As Boolean
    Private AllowRecycleDataCarrier As Boolean
    Private AllowRecyclePermission As Boolean
	Private AllowBlockUnblock As Boolean
	''' <summary>
	''' Value Display returns; it starts as Quit and each closing action button overwrites it.
	''' </summary>
	Private RetAction As GDeclaration.DisplayActionEnum
	Private BoldFont As System.Drawing.Font
	
	''' <summary>
	''' Message ids passed to FindMsg. The explicit values restart the numbering: ELcmdBlock is 29
	''' because EcmdRefund is 28, ELocations is 68 and cmdRecyclePermission is 70. Inserting or
	''' moving a member shifts every implicit value after it and changes which message is looked up.
	''' </summary>
	Private Enum ELabel
		ELTitle = 0 'ID GUI DU MESSAGE. ELARTICLE EST LE TITRE LU DANS LE FICHIER MESSAGE
		ELlblSerialNr
		ELtabProperties
		ELtabValue
		ELcmdNewRead
		ELcmdQuit
		ELcmdPrint
		ELcmdCancel
		ELDetails
		ELNoSupportReaded
		ELCompany
		ELTicket
		ELCashDesk
		ELTicketNumber
		ELEndValidity
		ELLastUse
		ELNotYetUsed
		ELDeposit
		ELUnknownTicket
		ELNoPermission = 26
		EcmdRefund = 28
		ELcmdBlock
		ELNoConnectionWithControlServer
		ElBlockNotPossible
		ELCanceled
		ELcmdReload
		ELcmdSelectAll = 39
		ELcmdUnselectAll
		ELlblPermissionsList
		ELlblClientCode = 47
		ELlblContractCode
		ELlblCardType
		ELfrmPersoClient
		ELArticleCode = 51
		ELTicketCode
		ELWithStick
		ELcmdConsumation
		ELPriceGroup = 61
		ELPrice
		ELDomain
		ELB2BCustomer
		ELNone
		ELB2CCustomer
		ElblVoucher
		ELocations
		cmdRecycle
        cmdRecyclePermission
        AskRecyclingPermissionMsg = 72
    End Enum

    Private Shared Function FindMsg(ByVal label As ELabel) As String
        Return MMessage.FindMessage(2, label)
    End Function
	
	''' <summary>
	''' The fields must be set before ShowDialog, because Load runs inside ShowDialog and builds the
	''' whole display from them. RetAction starts as Quit, so closing the window by its frame or
	''' with the exit button returns Quit. Recycle and block rights are read from the cashier here;
	''' cancel and refund rights come from the caller.
	''' </summary>
	Public Function Display(ByVal pReadData As GSDControl.IReaderPermission.ReadPermissionData, ByVal CompanyCode As String, ByVal cashier As GData.GCashier, ByVal pCurrentPriceGroup As GData.GPriceGroup, ByVal pAllowCancel As Boolean, ByVal pAllowRefund As Boolean, ByRef pSelectedPermissions As GSDControl.GPermissionCollection) As GDeclaration.DisplayActionEnum
		ReadData = pReadData
		AllowCancel = pAllowCancel
		AllowRefund = pAllowRefund
        AllowRecycleDataCarrier = cashier.Allow("SSEraseRecycle")
        AllowRecyclePermission = cashier.Allow("SSRecyclePermission")
        AllowBlockUnblock = cashier.Allow("SSBlockUnblock")
        CurrentCompanyCode = CompanyCode
		CurrentPriceGroup = pCurrentPriceGroup
		RetAction = GDeclaration.DisplayActionEnum.Quit
		ShowDialog()
		pSelectedPermissions = SelectedPermissions
		Display = RetAction
	End Function
	
	''' <summary>
	''' Builds the tree and the header part of the form. Load calls it after LoadMessages and before
	''' UpdateContext, which needs the nodes and arrPermissionInfo built here.
	''' </summary>
	Private Sub InitDisplay()
		
		Dim bPermissionCancelable As Boolean
		Dim bPermissionRefundable As Boolean
        Dim bPermissionReloadable As Boolean
        Dim bPermissionDeletable As Boolean
        Dim PermissionLabel As String
		Dim Fs As GBasic.GBasicFile
        Dim i As Integer
		
        Fs = New GBasic.GBasicFile
		TVPermissions.Nodes.Clear()
		LVData.Items.Clear()
		lblStatus.Text = ""
		' Has to run first, because the loop below walks arrPermissionInfo.
		InitPermissionInfo()
		
		Dim nCount As Integer
		
		nCount = 0
		' Nodes are added in array order, so a node's index equals its permission's index. Each b
		' flag ends True if at least one permission allows that action. For example, with two
		' permissions where only the second is refundable, bPermissionRefundable becomes True and
		' the refund button is shown.
		For Each PermInfo As GPermissionInfo In arrPermissionInfo
			nCount = nCount + 1
			If Not bPermissionCancelable Then bPermissionCancelable = PermInfo.IsCancelable
			If Not bPermissionRefundable Then bPermissionRefundable = PermInfo.IsRefundable
            If Not bPermissionReloadable Then bPermissionReloadable = PermInfo.IsReloadable
            If Not bPermissionDeletable Then bPermissionDeletable = PermInfo.IsDeleteable

            Dim Node As New System.Windows.Forms.TreeNode(nCount.ToString & " : " & PermInfo.Label)
			' A single permission is pre-checked, so the buttons it allows can be enabled without
			' the user ticking it.
			If (ReadData.Permissions.Length = 1) Then Node.Checked = True
			TVPermissions.Nodes.Add(Node)
		Next PermInfo

		' Captured before the rental node is counted. With two permissions and a rental, the nodes
		' read "1 : ...", "2 : ..." and "3 : " followed by the locations caption, and
		' nCountPermissionControl is 2.
		nCountPermissionControl = nCount
		If (Not ReadData.Rental Is Nothing) Then
			nCount = nCount + 1
			Dim Node As New System.Windows.Forms.TreeNode(nCount.ToString & " : " & FindMsg(ELabel.ELocations))
			TVPermissions.Nodes.Add(Node)
		End If
		
		cmdSelectAll.Enabled = TVPermissions.Nodes.Count > 0
		cmdUnselectAll.Enabled = TVPermissions.Nodes.Count > 0
		
		If ReadData.ReadedOk Then
			Dim ClientCode As New GBasic.GBString
			Dim CardType As GData.GDeclaration.ECardType
			Dim ContractCode As String
			
			' Client code, card type and contract code come from the personalised-client data on
			' the carrier. Failing that, they come from the badge history found by serial number,
			' but only for chips other than SGETicket and only when the client server is
			' connected. If neither source gives a code, ClientCode stays empty and the layout
			' without personalisation is used.
			If Not ReadData.PersoClient Is Nothing Then
				ClientCode.Value = ReadData.PersoClient.ClientCode
				CardType = CType(ReadData.PersoClient.CardType, GData.GDeclaration.ECardType)
				ContractCode = ReadData.PersoClient.ContractCode
			Else
				If ReadData.DataCarrierId.ChipType <> GDevice.GDeclaration.EChipType.SGETicket And GGCLIENT.GGC.IsConnected Then
					Dim BadgeHisto As GGCLient.GBadgeHisto
					
					BadgeHisto = New GGCLient.GBadgeHisto
					
					If GGCLIENT.GGC.FindBadgeHistoFromSerialNumber(New GBasic.GBString(CurrentCompanyCode), New GBasic.GBString(ReadData.DataCarrierId.ToString), False, BadgeHisto) Then
						ClientCode.Value = BadgeHisto.Client_Code.Value
						CardType = BadgeHisto.CardType
						ContractCode = BadgeHisto.ContractCode.Value
					End If
				End If
			End If
			
			' A non-empty client code selects the layout with the client frame. KCClient is set
			' only when the server is connected and the client is found; otherwise the code is
			' shown on its own.
			If ClientCode.Value <> "" Then
				If GGCLIENT.GGC.IsConnected Then
					Dim AClient As New GGCLient.GClient
					
					If GGCLIENT.GGC.FindClient(New GBasic.GBString(CurrentCompanyCode), ClientCode, AClient) Then
						KCClient = AClient
					End If
				End If
				
				lblSerialNumber.Text = ReadData.DataCarrierId.ToString
				
				If Not KCClient Is Nothing Then
					lblClientCodeValue.Text = ClientCode.Value & " (" & KCClient.Name.Value & " " & KCClient.SurName.Value & ")"
					
					Fs.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GGCLIENT.GGC.GClientPhotoPath, KCClient.Code.Value & ".jpg")
					If Fs.IsAccessible = True Then
						' The image is copied into a new Bitmap and the loaded image is disposed,
						' because an Image from FromFile keeps its file locked until it is
						' disposed.
						Using PhotoFile As System.Drawing.Image = System.Drawing.Image.FromFile(Fs.Path)
							Photo.Image = New System.Drawing.Bitmap(PhotoFile)
						End Using
					Else
						Photo.Visible = False
					End If
				Else
					lblClientCodeValue.Text = ClientCode.Value
				End If
				
				' Card type 0 counts as none, and the contract and card type labels are blanked.
				' Otherwise each value is shown with its label in parentheses when a label is
				' found; card type 3 with a label becomes "3 (label)".
				If CardType <> 0 Then
					lblContractCodeValue.Text = ContractCode
                    PermissionLabel = GCardGCGlobal_definst.GC.GetManagementModelLabel(GDataGDGlobal_definst.GD.CompanyCode, CardType, ContractCode)
					
					If PermissionLabel <> "" Then lblContractCodeValue.Text = lblContractCodeValue.Text & " (" & PermissionLabel & ")"
					
					lblCardTypeValue.Text = CInt(CardType).ToString
					
					PermissionLabel = GCardGCGlobal_definst.GC.GetCardTypeLabel(CardType)
					If PermissionLabel <> "" Then lblCardTypeValue.Text = lblCardTypeValue.Text & " (" & PermissionLabel & ")"
				Else
					lblContractCodeValue.Text = ""
					lblCardTypeValue.Text = ""
				End If
				
				
				frmPersoClient.Visible = True
				
			Else
				lblSerialNumberNoPerso.Text = ReadData.DataCarrierId.ToString
				
				' Moves Frame1 up to 33 pixels below the serial label, puts Frame2 right under it,
				' and shrinks the form by the distance Frame1 moved. With Frame1.Top at 200 and
				' the label at Top 100 with Height 20, Frame1 moves to 153 and the form loses 47.
				i = Frame1.Top
				Frame1.Top = lblSerialNumberNoPerso.Top + lblSerialNumberNoPerso.Height + 33
				Frame2.Top = Frame1.Top + Frame1.Height
                i = i - Frame1.Top
                Me.Height = Me.Height - i
				
				frmPersoClient.Visible = False
			End If
			
			' nCount includes the rental node, so the no-permission message appears only when
			' there are neither permissions nor a rental; a read error text takes precedence over
			' it.
			If nCount = 0 Then
				If ReadData.ErrorStatus <> "" Then
					lblStatus.Text = ReadData.ErrorStatus
				Else
					lblStatus.Text = FindMsg(ELabel.ELNoPermission)
				End If
			End If
		Else
			If ReadData.ErrorStatus <> "" Then
				lblStatus.Text = ReadData.ErrorStatus
			Else
				lblStatus.Text = FindMsg(ELabel.ELNoSupportReaded)
			End If
			
			' When nothing was read, the serial and Frame1 are hidden, Frame2 takes the serial
			' label's position, and the form height is set to end 33 pixels below Frame2.
			lblSerial.Visible = False
			Frame1.Visible = False
			
			i = Frame2.Top
			Frame2.Top = lblSerial.Top
            i = i - Frame2.Height
            Me.Height = Frame2.Top + Frame2.Height + 33

        End If
		
		cmdPrint.Enabled = ReadData.ReadedOk
		
		' When no permission allows any action, the checkboxes and select buttons are removed and
		' the tree is stretched down to the bottom edge of the cancel button.
		If Not bPermissionCancelable And Not bPermissionRefundable And Not bPermissionReloadable And Not bPermissionDeletable Then
			cmdSelectAll.Visible = False
			cmdUnselectAll.Visible = False
			TVPermissions.CheckBoxes = False
			TVPermissions.Height = cmdCancel.Top + cmdCancel.Height - TVPermissions.Top
		End If
		
        ' Visibility depends on whether any permission allows the action; UpdateContext later sets
        ' the enabled state from the checked nodes.
        cmdCancel.Visible = bPermissionCancelable
        cmdRefund.Visible = bPermissionRefundable
		cmdReload.Visible = bPermissionReloadable
        cmdRecyclePermission.Visible = bPermissionDeletable

        cmdRecycle.Enabled = AllowRecycleDataCarrier And ReadData.ReadedOk
		' Blocking needs the cashier right, a successful read, and either SD control with a live
		' SD370 connection or HS2 control. Consumption needs either SD control with a web server
		' name or HS2 control.
		cmdBlock.Enabled = AllowBlockUnblock And ((GSDControl.GGSDC.bSDControl And GGlobal.GWGSDCI.bIsConnectedToSD370) Or (GSDControl.GGSDC.bHS2Control)) And ReadData.ReadedOk
		cmdConsumation.Enabled = ((GSDControl.GGSDC.bSDControl And GSDControl.GGSDC.WebServerName <> "") Or (GSDControl.GGSDC.bHS2Control)) And ReadData.ReadedOk
		
	End Sub
	
	
	''' <summary>
	''' Sets every caption from the message file through FindMsg. It runs in Load before
	''' InitDisplay, which replaces lblStatus when there is something to report.
	''' </summary>
	Private Sub LoadMessages()
		
		Me.Text = FindMsg(ELabel.ELTitle)
		lblSerial.Text = FindMsg(ELabel.ELlblSerialNr)
        lblSerialNoPerso.Text = FindMsg(ELabel.ELlblSerialNr)
        lblPermissionsList.Text = FindMsg(ELabel.ELlblPermissionsList)
		frmPersoClient.Text = FindMsg(ELabel.ELfrmPersoClient)
		lblClientCode.Text = FindMsg(ELabel.ELlblClientCode)
        lblContractCode.Text = FindMsg(ELabel.ELlblContractCode)
        lblCardType.Text = FindMsg(ELabel.ELlblCardType)
		lblStatus.Text = ""
		
		LVData.Columns(0).Text = FindMsg(ELabel.ELtabProperties)
        LVData.Columns(1).Text = FindMsg(ELabel.ELtabValue)
		
		cmdReadAnother.Text = FindMsg(ELabel.ELcmdNewRead)
        cmdCancel.Text = FindMsg(ELabel.ELcmdCancel)
        cmdRefund.Text = FindMsg(ELabel.EcmdRefund)
		cmdReload.Text = FindMsg(ELabel.ELcmdReload)
		cmdRecycle.Text = FindMsg(ELabel.cmdRecycle)
        cmdRecyclePermission.Text = FindMsg(ELabel.cmdRecyclePermission)
        cmdExit.Text = FindMsg(ELabel.ELcmdQuit)
        cmdPrint.Text = FindMsg(ELabel.ELcmdPrint)
		
		cmdSelectAll.Text = FindMsg(ELabel.ELcmdSelectAll)
		cmdUnselectAll.Text = FindMsg(ELabel.ELcmdUnselectAll)
		cmdConsumation.Text = FindMsg(ELabel.ELcmdConsumation)
		cmdBlock.Text = FindMsg(ELabel.ELcmdBlock)
		
	End Sub
	
	
	''' <summary>
	''' Recomputes which action buttons are enabled from the checked permission nodes. Cancel,
	''' refund and recycle-permission need at least one checked node, and every checked permission
	''' must allow the action. Reload needs exactly one checked node, and it must be reloadable.
	''' Checking one cancelable and one non-cancelable permission disables cancel, and disables
	''' reload because two are checked.
	''' </summary>
	Private Sub UpdateContext()
		
		Dim bContextCancelable As Boolean
		Dim bContextRefundable As Boolean
		Dim bContextReloadable As Boolean
		Dim bContextDeleteable As Boolean
		Dim nSelectCount As Integer
		
		bContextCancelable = True
		bContextRefundable = True
		bContextReloadable = True
		bContextDeleteable = True
		
		nSelectCount = 0
		For Each oNode As System.Windows.Forms.TreeNode In TVPermissions.Nodes
			' Skips the rental node, which has no entry in arrPermissionInfo. With an empty array
			' the upper bound is -1, so every node is skipped.
			If oNode.Index <= arrPermissionInfo.GetUpperBound(0) Then
				With arrPermissionInfo(oNode.Index)
					
					If oNode.Checked Then
						nSelectCount = nSelectCount + 1
						
						If Not .IsCancelable Then bContextCancelable = False
						If Not .IsRefundable Then bContextRefundable = False
						If Not .IsDeleteable Then bContextDeleteable = False
						If nSelectCount > 1 Then
							bContextReloadable = False
						ElseIf bContextReloadable Then 
							If Not .IsReloadable Then bContextReloadable = False
						End If
					End If
					
				End With
			End If
		Next oNode
		
		' The flags start True, so without this step an empty selection would enable every button.
		bContextCancelable = bContextCancelable And (nSelectCount > 0)
		bContextRefundable = bContextRefundable And (nSelectCount > 0)
		bContextDeleteable = bContextDeleteable And (nSelectCount > 0)
		bContextReloadable = bContextReloadable And (nSelectCount = 1)
		
		cmdCancel.Enabled = bContextCancelable
		cmdRefund.Enabled = bContextRefundable
		cmdReload.Enabled = bContextReloadable
        cmdRecyclePermission.Enabled = bContextDeleteable
    End Sub
	
    ''' <summary>
    ''' Under SD control, the connection is refreshed only while the global SD370 flag is set, and
    ''' the flag is updated from the result. If the flag ends False, the user is warned and the
    ''' button is disabled. Under HS2 control the block window opens directly.
    ''' </summary>
    Private Sub cmdBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBlock.Click
        Dim msg As String
        Dim ok As Boolean

        If GSDControl.GGSDC.bSDControl Then
            If GGlobal.GWGSDCI.bIsConnectedToSD370 Then
                Cursor = System.Windows.Forms.Cursors.WaitCursor

                Dim Res1 As GSDControl.ValidationView = GSDControl.GAccessControl.CurrentAccessControl.Connect(CurrentCompanyCode)
                GGlobal.GWGSDCI.bIsConnectedToSD370 = Res1.Value

                Cursor = System.Windows.Forms.Cursors.Default
            End If

            If GGlobal.GWGSDCI.bIsConnectedToSD370 Then
                ok = True
            Else
                ok = False

                msg = FindMsg(ELabel.ELNoConnectionWithControlServer)
                Dim title As String = FindMsg(ELabel.ElBlockNotPossible)
                GUI.GMessageBox.Exclamation(msg, title)
                cmdBlock.Enabled = False
            End If
        Else
            If GSDControl.GGSDC.bHS2Control Then
                ok = True
            End If
        End If

        If ok Then
            ok = GGlobal.GWGSDCI.ShowBlocked(CurrentCompanyCode, ReadData)
        End If
    End Sub

    ''' <summary>
    ''' Collects the permissions of checked nodes in node order. The index test leaves out the
    ''' rental node, so checking only the rental node gives an empty collection.
    ''' </summary>
    Private Sub MakeSelectedPermission()
        SelectedPermissions = New GSDControl.GPermissionCollection
        For Each Node As System.Windows.Forms.TreeNode In TVPermissions.Nodes
            If Node.Checked And Node.Index < nCountPermissionControl Then
                SelectedPermissions.Add(ReadData.Permissions(Node.Index))
            End If
        Next Node
    End Sub

    ''' <summary>
    ''' Closing ends ShowDialog, so Display returns CancelPermission together with the checked
    ''' permissions; refund and reload below follow the same pattern.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        MakeSelectedPermission()
        RetAction = GDeclaration.DisplayActionEnum.CancelPermission
        Me.Close()
    End Sub

    Private Sub cmdRefund_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefund.Click
        MakeSelectedPermission()
        RetAction = GDeclaration.DisplayActionEnum.RefundPermission
        Me.Close()
    End Sub

    Private Sub cmdReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReload.Click
        MakeSelectedPermission()
        RetAction = GDeclaration.DisplayActionEnum.ReloadPermission
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes the found client's code, or Nothing when no client was found, together with the
    ''' carrier's chip type and serial number.
    ''' </summary>
    Private Sub cmdConsumation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles cmdConsumation.Click
        Dim strClientCode As String

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        strClientCode = Nothing
        If Not KCClient Is Nothing Then
            strClientCode = KCClient.Code.Value
        End If

        GWGSDCI.ShowConsumation(ReadData.DataCarrierId.ChipType, ReadData.DataCarrierId.SerialNumber, _
                                CurrentCompanyCode, strClientCode)
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a plain-text report: the current time, the serial from whichever layout is visible,
    ''' then each node's text with its list rows, and finally the status line. Setting SelectedNode
    ''' raises AfterSelect, which refills LVData for that node, so the inner loop reads that node's
    ''' rows. The last node stays selected afterwards.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim S As New System.Text.StringBuilder
        S.Append(Now)
        S.AppendLine()
        S.AppendLine()
        S.Append(lblSerial.Text & " " & IIf(frmPersoClient.Visible, lblSerialNumber.Text, lblSerialNumberNoPerso.Text))
        S.AppendLine()
        S.AppendLine()

        Dim Node As System.Windows.Forms.TreeNode
        For Each Node In TVPermissions.Nodes
            TVPermissions.SelectedNode = Node
            S.Append(Node.Text)
            S.AppendLine()
            For Each Item As System.Windows.Forms.ListViewItem In LVData.Items
                S.Append(vbTab & Item.Text)

                ' Rows with a value print as "name : value"; rows with an empty value, such as
                ' blank separator rows, print the name only.
                If (Not Item.SubItems Is Nothing) AndAlso (Item.SubItems.Count = 2) Then
                    Dim c As String = Item.SubItems.Item(1).Text
                    If c <> "" Then
                        S.Append(" : " & c)
                    End If
                End If
                S.AppendLine()
            Next Item
            S.AppendLine()
        Next Node

        S.Append(lblStatus.Text)

        GUI.GGUI.PrintText(S.ToString, New System.Drawing.Font(LVData.Font.Name, 10), Nothing, False)
    End Sub

    ''' <summary>
    ''' Returns ReadAnother without collecting the checked permissions.
    ''' </summary>
    Private Sub cmdReadAnother_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadAnother.Click
        RetAction = GDeclaration.DisplayActionEnum.ReadAnother
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checking each node raises AfterCheck, which also selects the node; UpdateContext runs once
    ''' more after all nodes are set.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectAll.Click
        For Each Node As System.Windows.Forms.TreeNode In TVPermissions.Nodes
            Node.Checked = True
        Next Node

        UpdateContext()

        TVPermissions.Focus()

    End Sub

    Private Sub cmdUnselectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnselectAll.Click
        For Each Node As System.Windows.Forms.TreeNode In TVPermissions.Nodes
            Node.Checked = False
        Next Node

        UpdateContext()

        TVPermissions.Focus()
    End Sub

    ''' <summary>
    ''' Order matters here: captions first, then the tree and header, then button states. BoldFont
    ''' must exist before any permission is displayed. Printing is disabled when no printer is
    ''' installed, even after a successful read.
    ''' </summary>
    Private Sub frmDisplay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        BoldFont = New System.Drawing.Font(LVData.Font, System.Drawing.FontStyle.Bold)
        LoadMessages()
        InitDisplay()
        UpdateContext()
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            cmdPrint.Enabled = False
        End If
        LastPermission = -1
        bDetails = False
    End Sub

    ''' <summary>
    ''' Selecting the first node raises AfterSelect, which fills the list for that node.
    ''' </summary>
    Private Sub frmDisplay_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        With TVPermissions
            If .Nodes.Count > 0 Then
                .SelectedNode = .Nodes.Item(0)
                TVPermissions.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds the details for the current node once. After that, DisplayPermission adds them itself,
    ''' because bDetails stays True.
    ''' </summary>
    Private Sub LVData_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVData.DoubleClick
        If Not bDetails And TVPermissions.Nodes.Count > 0 Then
            DisplayInfoDetail()
            bDetails = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the rental's client code, then one row per division. Owned divisions show the ticket
    ''' code; returned ones show the article code, with a marker when a stick was included.
    ''' Divisions in other states add no row.
    ''' </summary>
    Private Sub DisplayRental()
        Dim Rental As GDevice.GPermissionRental
        Dim Item As System.Windows.Forms.ListViewItem

        Rental = ReadData.Rental
        If Not Rental Is Nothing Then
            Item = LVData.Items.Add(FindMsg(ELabel.ELlblClientCode))
            Item.SubItems.Add(Rental.ClientCode)

            If Not Rental.RentalDivisions Is Nothing Then
                For Each RentalLocation As GDevice.GRRental In Rental.RentalDivisions
                    Select Case RentalLocation.DivisionState
                        Case GKDLibCS.Coding.Rental.DIVISION_STATE.DS_STATE_OWN
                            'ENREGISTREMENT ARTICLE
                            Item = LVData.Items.Add(RentalLocation.Division.ToString & " : " & FindMsg(ELabel.ELTicketCode))
                            Item.SubItems.Add(RentalLocation.TicketCode)

                        Case GKDLibCS.Coding.Rental.DIVISION_STATE.DS_STATE_RETURNED_ITEM
                            Item = LVData.Items.Add(RentalLocation.Division.ToString & " : " & FindMsg(ELabel.ELArticleCode))
                            If RentalLocation.Stick Then
                                Item.SubItems.Add(RentalLocation.ArticleCode.ToString & " (" & FindMsg(ELabel.ELWithStick) & ")")
                            Else
                                Item.SubItems.Add(RentalLocation.ArticleCode.ToString)
                            End If
                    End Select
                Next RentalLocation
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the list with one row for each known attribute of a permission. Codes are resolved to
    ''' "label (code)" where the local data has a label, and a failed lookup leaves the bare code.
    ''' The cash desk, ticket number and validity rows are always added; the other rows depend on
    ''' the permission's flags or on non-empty fields.
    ''' </summary>
    Private Sub DisplayPermission(ByVal P As GSDControl.PermissionView)

        Dim Item As System.Windows.Forms.ListViewItem
        Dim Date4 As String
        Dim PP As String
        Dim DCash As String

        If P.StatusCode <> GSDControl.PermissionView.StatusCodeEnum.StatusCode_None Then
            Item = LVData.Items.Add("")
            Item.SubItems.Add(P.StatusMsg)
        End If

        ' The canceled marker is bold; a subitem's own font applies only when
        ' UseItemStyleForSubItems is False.
        If P.IsCanceled Then
            Item = LVData.Items.Add("")
            Item.UseItemStyleForSubItems = False
            Item.SubItems.Add(FindMsg(ELabel.ELCanceled)).Font = BoldFont
        End If

        '20040223 if step on C797 (be sharable) 
        'for date2 cashdesk ticketnumber serial can be  not significated 
        '  and need error message for no sharable window

        If P.DomainLabel <> "" Then
            Item = LVData.Items.Add(FindMsg(ELabel.ELDomain))
            Item.SubItems.Add(P.DomainLabel)
        End If

        If P.IssuerCompanyLabel <> "" Then
            Item = LVData.Items.Add(FindMsg(ELabel.ELCompany))
            Item.SubItems.Add(P.IssuerCompanyLabel)
        ElseIf P.IssuerControlId > 0 Then
            Item = LVData.Items.Add(FindMsg(ELabel.ELCompany))
            Item.SubItems.Add(P.IssuerControlId.ToString)
        End If

        If P.TicketCode <> "" Then
            Item = LVData.Items.Add(FindMsg(ELabel.ELTicket))
            Item.SubItems.Add(P.Label)
        End If

        DCash = P.CashDeskCode

        ' Cash desk labels are looked up only for desks of the current company. Code 12 with label
        ' Main shows "Main (12)", while a desk of another company shows just "12".
        If P.IssuerG7CompanyCode = CurrentCompanyCode And P.CashDeskCode <> "" Then
            Dim ACDesk As New GData.GCashDesk
            If GDataGDGlobal_definst.GD.FindCashDesk(New GBasic.GBString(P.IssuerG7CompanyCode), New GBasic.GBString(P.CashDeskCode), ACDesk) Then
                DCash = ACDesk.Label.Value & " (" & P.CashDeskCode & ")"
            End If
        End If

        Item = LVData.Items.Add(FindMsg(ELabel.ELCashDesk))
        Item.SubItems.Add(DCash)

        Item = LVData.Items.Add(FindMsg(ELabel.ELTicketNumber))
        Item.SubItems.Add(P.TicketNumber.ToString)

        ' Format "d" is the culture's short date pattern; permissions valid to the hour also show
        ' hours and minutes. The row reads "start -> end" when the start is known, otherwise just
        ' the end, and the deposit caption is appended for deposits.
        If P.IsValidityDateAndHour Then
            Date4 = "dd/MM/yyyy HH:mm"
        Else
            Date4 = "d"
        End If

        Dim S As String = Nothing

        If P.IsKnownStartValididityDate Then
            S = P.StartValididityDate.ToString(Date4) & " -> "
        End If

        S = S & P.EndValidityDate.ToString(Date4)

        If P.IsDeposit Then
            S = S & " - " & FindMsg(ELabel.ELDeposit)
        End If

        Item = LVData.Items.Add(FindMsg(ELabel.ELEndValidity))
        Item.SubItems.Add(S)

        ' Added only when the permission can record a last use; a permission not yet used shows
        ' the not-yet-used caption instead of a date.
        If P.IsCapableLastUse Then
            Item = LVData.Items.Add(FindMsg(ELabel.ELLastUse))

            If P.IsAlreadyUsed Then
                Item.SubItems.Add(P.LastUseDate.ToString)
            Else
                Item.SubItems.Add(FindMsg(ELabel.ELNotYetUsed))
            End If
        End If

        If P.PriceGroupCode <> "" Then
            PP = P.PriceGroupCode
            Dim PG As New GData.GPriceGroup
            If GDataGDGlobal_definst.GD.FindPriceGroup(New GBasic.GBString(P.PriceGroupCompanyCode), New GBasic.GBString(P.PriceGroupCode), PG) Then
                PP = PG.Label.Value & " (" & P.PriceGroupCode & ")"
            Else
                PG = Nothing
            End If

            Item = LVData.Items.Add(FindMsg(ELabel.ELPriceGroup))
            Item.SubItems.Add(PP)
        End If

        If P.IsKnownTicketPrice Then
            Item = LVData.Items.Add(FindMsg(ELabel.ELPrice))
            Item.SubItems.Add(GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(P.TicketPrice))
        End If

        If P.IsKnownB2BCustomer Then
            Dim SClientp As String

            If P.B2BCustomerCode <> "" Then
                SClientp = P.B2BCustomerCode
                Dim Cust As New GData.GContractCustomer
                If GDataGDGlobal_definst.GD.FindContractCustomer(New GBasic.GBString(P.B2BCustomerCompanyCode), New GBasic.GBString(P.B2BCustomerCode), Cust) Then
                    SClientp = Cust.Name.Value & " (" & P.B2BCustomerCode & ")"
                End If
            Else
                SClientp = FindMsg(ELabel.ELNone)
            End If

            Item = LVData.Items.Add(FindMsg(ELabel.ELB2BCustomer))
            Item.SubItems.Add(SClientp)

            If P.Voucher <> "" Then
                Item = LVData.Items.Add(FindMsg(ELabel.ElblVoucher))
                Item.SubItems.Add(P.Voucher)
            End If
        End If

        ' The client name is looked up in KCClient first, then in the client cached by the
        ' previous lookup, then on the server when connected. The Static cache keeps its value
        ' across calls on this form, so moving between nodes of the same client avoids repeated
        ' server lookups.
        If P.IsKnownB2CCustomer Then
            Dim SClientp As String

            If P.B2CCustomerCode <> "" Then
                Dim Cl As GGCLient.GClient
                Static LastB2CClient As GGCLient.GClient
                Cl = Nothing
                If ((Not KCClient Is Nothing)) AndAlso P.B2CCustomerCode = KCClient.Code.Value Then
                    Cl = KCClient
                ElseIf Not LastB2CClient Is Nothing AndAlso P.B2CCustomerCode = LastB2CClient.Code.Value Then
                    Cl = LastB2CClient
                ElseIf (GGCLIENT.GGC.IsConnected) Then
                    'test if need to find B2C customer
                    Dim CC As New GGCLient.GClient
                    If GGCLIENT.GGC.FindClient(New GBasic.GBString(CurrentCompanyCode), New GBasic.GBString(P.B2CCustomerCode), CC) Then
                        Cl = CC
                        LastB2CClient = CC
                    End If
                End If
                If (Not Cl Is Nothing) Then
                    SClientp = P.B2CCustomerCode & " (" & Cl.Name.Value & " " & Cl.SurName.Value & ")"
                Else
                    SClientp = P.B2CCustomerCode
                End If
            Else
                SClientp = FindMsg(ELabel.ELNone)
            End If

            Item = LVData.Items.Add(FindMsg(ELabel.ELB2CCustomer))
            Item.SubItems.Add(SClientp)
        End If

        ' Extra name and value rows supplied by the permission are added exactly as given.
        Dim PIPr As GSDControl.PermissionView.DisplayProperty() = P.GetDisplayProperties

        If (Not PIPr Is Nothing) Then
            For Each PIP As GSDControl.PermissionView.DisplayProperty In PIPr
                Item = LVData.Items.Add(PIP.Name)
                Item.SubItems.Add(PIP.Value)
            Next PIP
        End If

        ' Each more-info code is shown only if its definition is found. Calendar-type values are
        ' translated through the period type, others through the info list when one is set, and
        ' otherwise the raw value is kept.
        Dim PIMr As GSDControl.PermissionView.MoreInfoProperty() = P.GetMoreInfoProperties

        If (Not PIMr Is Nothing) Then
            For Each PIM As GSDControl.PermissionView.MoreInfoProperty In PIMr

                Dim AMoreInfo As New GData.GMoreInfo
                If GDataGDGlobal_definst.GD.FindMoreInfo(New GBasic.GBString(PIM.CompanyCode), New GBasic.GBString(PIM.Code), AMoreInfo) Then
                    Dim Value As String = PIM.Value

                    Dim AInfoListItem As New GData.GInfoListItem
                    If AMoreInfo.MIType = GData.GDeclaration.EMoreInfoType.EMCalendar Then 'periodtype 
                        Dim APeriodType As New GData.GPeriodType
                        If GDataGDGlobal_definst.GD.FindPeriodType(AMoreInfo.InfoList_CompanyCode, AMoreInfo.InfoListCode, GData.GDeclaration.ECalendarType.ECT_Period, New GBasic.GBString(PIM.Value), APeriodType) Then
                            Value = APeriodType.Label.Value
                        End If
                    Else
                        If AMoreInfo.InfoListCode.Value <> "" Then
                            If GDataGDGlobal_definst.GD.FindInfoListItem(AMoreInfo.InfoList_CompanyCode, AMoreInfo.InfoListCode, New GBasic.GBString(PIM.Value), AInfoListItem) Then
                                Value = AInfoListItem.Label.Value
                            End If
                        End If
                    End If

                    Item = LVData.Items.Add(AMoreInfo.Label.Value)
                    Item.SubItems.Add(Value)
                End If
            Next PIM
        End If

        ' Stored for a later double-click, and shown at once if details were already requested.
        SDetails = P.InfoDetail()

        If bDetails Then
            DisplayInfoDetail()
        End If

    End Sub

    ''' <summary>
    ''' Adds a blank separator row and then the details row. Nothing is added when the text is
    ''' empty, which is always the case for the rental node because ShowPermission clears SDetails.
    ''' </summary>
    Private Sub DisplayInfoDetail()
        If SDetails <> "" Then
            LVData.Items.Add("")
            LVData.Items.Add(FindMsg(ELabel.ELDetails)).SubItems.Add(SDetails)
        End If
    End Sub

    ''' <summary>
    ''' Refills the list for node nPermission unless that node is already shown. Indexes below
    ''' nCountPermissionControl are permissions, and the index after them is the rental node.
    ''' Clearing SDetails first keeps an earlier permission's details from appearing under the
    ''' rental node.
    ''' </summary>
    Private Sub ShowPermission(ByVal nPermission As Integer)
        If LastPermission <> nPermission Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor

            LastPermission = nPermission
            LVData.Items.Clear()
            lblStatus.Text = ""
            SDetails = ""
            If nPermission < nCountPermissionControl Then
                DisplayPermission(ReadData.Permissions(nPermission))
            Else
                DisplayRental()
            End If
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub TVPermissions_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVPermissions.AfterSelect
        ShowPermission(e.Node.Index)
    End Sub

    ''' <summary>
    ''' Selects the toggled node so the list shows the node just checked, then recomputes button
    ''' states.
    ''' </summary>
    Private Sub TVPermissions_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVPermissions.AfterCheck
        TVPermissions.SelectedNode = e.Node
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Builds arrPermissionInfo with one entry per read permission, in the same order. Refund needs
    ''' the caller's refund right, a ticket code, the permission's own flag, and the ticket found in
    ''' the current price group with a refund ticket code. Reload needs no cashier right but does
    ''' need a reload group ticket code. CurrentPriceGroup is dereferenced on both of these paths,
    ''' so it must be set whenever such a permission is read.
    ''' </summary>
    Private Sub InitPermissionInfo()
        Dim i As Integer
        Dim PermInfo As GPermissionInfo
        Dim bRefundable As Boolean
        Dim Ticket As GData.GTicket
        Dim bReloadable As Boolean

        If ReadData.Permissions Is Nothing OrElse ReadData.Permissions.Length = 0 Then
            ' An empty array rather than Nothing, so InitDisplay's loop and UpdateContext's bound
            ' check still work.
            ReDim arrPermissionInfo(-1)
            Exit Sub
        Else
            ReDim arrPermissionInfo(ReadData.Permissions.Length - 1)
        End If

        i = 0
        For Each PermView As GSDControl.PermissionView In ReadData.Permissions
            PermInfo = New GPermissionInfo

            bRefundable = False
            bReloadable = False

            If AllowRefund AndAlso PermView.TicketCode <> "" AndAlso PermView.IsRefundable() Then
                Ticket = New GData.GTicket
                If GDataGDGlobal_definst.GD.FindTicketWithoutKeyInPG(CurrentPriceGroup.CompanyCode, CurrentPriceGroup.Code, New GBasic.GBString(PermView.TicketCompanyCode), New GBasic.GBString(PermView.TicketCode), PermView.TicketUsage, Ticket) Then
                    bRefundable = (Ticket.RefundTicket_Code.Value <> "")
                End If
            End If

            If PermView.TicketCode <> "" AndAlso PermView.IsReloadable Then
                Ticket = New GData.GTicket
                If GDataGDGlobal_definst.GD.FindTicketWithoutKeyInPG(CurrentPriceGroup.CompanyCode, CurrentPriceGroup.Code, New GBasic.GBString(PermView.TicketCompanyCode), New GBasic.GBString(PermView.TicketCode), PermView.TicketUsage, Ticket) Then
                    bReloadable = (Ticket.ReloadGroupTicket_Code.Value <> "")
                End If
            End If

            PermInfo.IsTicket = True
            PermInfo.Label = PermView.Label

            With PermInfo
                ' Cancel and delete depend only on the rights and the permission's flags; no
                ' ticket lookup is made for them.
                .IsCancelable = AllowCancel AndAlso (PermView.TicketCode <> "") AndAlso PermView.IsCancelable
                .IsDeleteable = AllowRecyclePermission AndAlso PermView.IsDeleteable
                .IsReloadable = bReloadable
                .IsRefundable = bRefundable
            End With

            If Not PermInfo.IsTicket Then PermInfo.Label = PermView.Label

            arrPermissionInfo(i) = PermInfo

            i = i + 1
        Next PermView

    End Sub

    ''' <summary>
    ''' Recycles the whole data carrier: it returns RecycleOne without collecting any selection.
    ''' </summary>
    Private Sub cmdRecycle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecycle.Click
        RetAction = GDeclaration.DisplayActionEnum.RecycleOne
        Me.Close()
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No, and its title is the button caption as cleaned by the
    ''' translator. Only a Yes answer collects the checked permissions and closes the form.
    ''' </summary>
    Private Sub cmdDeletePermission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecyclePermission.Click
        If MsgBox(FindMsg(ELabel.AskRecyclingPermissionMsg), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, GUI.GUIGlobal.GU.Translator.GetCleanMessage(cmdRecyclePermission.Text)) = MsgBoxResult.Yes Then
            MakeSelectedPermission()
            RetAction = GDeclaration.DisplayActionEnum.RecyclePermission
            Me.Close()
        End If
    End Sub

End Class
