' Runs a modal dialog that blocks either one data carrier, given by chip type, serial number and
' Luhn key, or chosen permissions read from it, over a date period. Display fills the fields from
' ReadData, lists resolvable permissions in a tree, sets a default period, shows the form and
' returns bReturn once it closes. Every edit to the serial fields, dates, blocking choice or tree
' checks reruns UpdateContext, which enables OK only when all inputs pass. cmdOK_Click builds a
' confirmation text from message templates and, on Yes, calls BlockPermissions or BlockDataCarrier
' and stores the outcome in bReturn before closing.
Imports GSDControl

Partial Friend Class frmBlockKC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Message identifiers within domain MyDomain, passed to FindMessage for captions, confirmation
    ''' texts and result boxes.
    ''' </summary>
    Private Enum ELabel
        ELTitle = 0
        ELlblSerialNr = 1
        EfraBlockingWhat = 2
        EoptBlockKC = 3
        EoptBlockPermissions = 4
        EfraBlockingPeriod = 5
        ElblStart = 6
        ElblStop = 7
        EfraMessage = 8
        EtxtBlocking = 9
        EconfirmTitle = 10
        EconfirmMessageSN = 11
        EconfirmMessagePermissions = 12
        EconfirmMessagePermission = 13
        EConfirmMessage = 14
        EBlockFinish = 15
        EBlockOK = 16
        EBlockDefault = 17
    End Enum

    Private Const MyDomain As Short = 3

    ''' <summary>
    ''' Result handed back by Display: set to False by Cancel and to the blocking call's result
    ''' after a confirmed block.
    ''' </summary>
    Private bReturn As Boolean
    Private CurrentCompanyCode As String
    ''' <summary>
    ''' Kept so cmdOK_Click can map checked tree nodes back to entries of ReadData.Permissions by
    ''' index.
    ''' </summary>
    Private ReadData As IReaderPermission.ReadPermissionData
    Private HasPermissions As Boolean
    ''' <summary>
    ''' Set in the Load handler; until then optBlock_CheckedChanged skips validation, so the Checked
    ''' assignment Display makes before ShowDialog does not run UpdateContext.
    ''' </summary>
    Private bComponentsLoaded As Boolean

    Public Function Display(ByVal CompanyCode As String, ByVal ReadData As IReaderPermission.ReadPermissionData) As Boolean
        Me.ReadData = ReadData

        ' AndAlso short-circuits, so a missing ReadData or Permissions array yields False instead
        ' of throwing; an empty array also counts as no permissions.
        HasPermissions = (Not (ReadData Is Nothing) AndAlso Not (ReadData.Permissions Is Nothing) AndAlso (ReadData.Permissions.Length > 0))

        ' save current company code
        CurrentCompanyCode = CompanyCode

        ' Fields are filled and locked only after a successful read; otherwise the user types the
        ' identifier and the change handlers validate it.
        If (Not (ReadData Is Nothing) AndAlso ReadData.ReadedOk) Then
            ' fill KC_S/N
            mskChid.Text = CInt(ReadData.DataCarrierId.ChipType).ToString
            mskSerialNum.Text = ReadData.DataCarrierId.SerialNumber
            mskLuhnKey.Text = ReadData.DataCarrierId.LuhnNumber

            mskChid.GEnabled = False
            mskSerialNum.GEnabled = False
            mskLuhnKey.GEnabled = False
        End If
        ' unique choice of blocking
        optBlock(0).Checked = True

        ' Blocking what ?
        If GAccessControl.CurrentAccessControl.IsAccessControlFeatureSupported(GAccessControl.AccessControlFeaturesEnum.AccessControlFiltering) AndAlso HasPermissions Then
            ' enable block by permission
            optBlock(1).Enabled = True

            ' fill permissions tree
            Dim i As Integer
            ' Permissions with an empty ticket code, or whose ticket FindTicketWithoutKey cannot
            ' resolve, get no node, so node positions may not match array indexes.
            For i = 0 To ReadData.Permissions.Length - 1
                Dim PermissionV As PermissionView = ReadData.Permissions(i)

                If (PermissionV.TicketCode <> "") Then
                    Dim Ticket As New GData.GTicket
                    If (GDataGDGlobal_definst.GD.FindTicketWithoutKey(New GBasic.GBString(PermissionV.TicketCompanyCode), New GBasic.GBString(PermissionV.TicketCode), PermissionV.TicketUsage, Ticket)) Then
                        ' The key "N" & i stores the array index; for example, if permission 2 is
                        ' skipped, permission 3 still gets key "N3", which cmdOK_Click decodes
                        ' with Mid.
                        TVPermissions.Nodes.Add(, , "N" & CStr(i), Ticket.Label.Value + " (" + PermissionV.TicketCode + PermissionV.TicketUsage.ToString + ")")
                    End If
                End If
            Next
        Else
            ' Without the filtering feature or without permissions, only data-carrier blocking can
            ' be chosen.
            optBlock(1).Enabled = False
        End If

        ' Blocking Period
        mskDateStart.Text = (New GBasic.GBDate(Now)).DateFormatString()
        ' The default period runs from today to the configured end date.
        mskDateStop.Text = (GDataGDGlobal_definst.GD.GDConfig.EndDate).DateFormatString()

        ' display the dialog
        Call ShowDialog()

        ' Reached only after the modal dialog has closed.
        Display = bReturn
    End Function

    ''' <summary>
    ''' Called from the Load handler; also fills txtMsg with the default blocking text the user may
    ''' edit.
    ''' </summary>
    Private Sub LoadMessages()

        ' button captions
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

        ' Le titre du Form
        Me.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ELTitle)

        ' Affiche N° de série lecteur :
        lblSerialNum.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ELlblSerialNr)

        ' Blocage sur quoi ?
        fraBlock.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EfraBlockingWhat)
        optBlock(0).Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EoptBlockKC)
        optBlock(1).Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EoptBlockPermissions)

        ' Période de blocage
        fraPeriod.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EfraBlockingPeriod)
        lblStart.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ElblStart)
        lblStop.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ElblStop)

        ' Message d'information
        fraMsg.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EfraMessage)
        txtMsg.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EtxtBlocking)
    End Sub

    ''' <summary>
    ''' Recomputes whether the form may be submitted and enables cmdOK accordingly; each check
    ''' combines into IsValid.
    ''' </summary>
    Private Sub UpdateContext()
        Dim IsValid As Boolean
        Dim SNCodeS As String = ""
        Dim ErrorCode As String = ""
        Dim i As Short

        ' check serial number validity
        Dim sn As String = mskChid.Text + "-" + mskSerialNum.Text
        ' The Luhn key is appended only when numeric, e.g. chip 5, serial 1234, key 7 gives
        ' "5-1234-7", while an empty key gives "5-1234".
        If (IsNumeric(mskLuhnKey.Text)) Then
            sn &= "-" & mskLuhnKey.Text
        End If
        ' Only the Boolean result is used; the output arguments are not read here.
        Dim ValidCodagek8 As Boolean = GGSDControl.CheckSerialNumber(sn, SNCodeS, ErrorCode, i)

        IsValid = ValidCodagek8

        ' mark the serial number field
        IsValid = IsValid And GUIGUIGlobal_definst.GU.IsFieldValid(ValidCodagek8, lblSerialNum)

        ' check period validity
        IsValid = IsValid And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(mskDateStart.Text) Or (mskDateStart.Text = GUIGUIGlobal_definst.GU.NODATE), lblStart)
        ' A date field passes when it parses as a date or equals NODATE, the value cmdClear
        ' writes.
        IsValid = IsValid And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(mskDateStop.Text) Or (mskDateStop.Text = GUIGUIGlobal_definst.GU.NODATE), lblStop)

        ' validity of selected blocking permissions
        ' enable permissions tree
        TVPermissions.Enabled = optBlock(1).Checked

        Dim bPermissionsValid As Boolean
        ' Blocking the whole data carrier needs no tree selection.
        If (optBlock(0).Checked) Then
            bPermissionsValid = True
        Else
            If (optBlock(1).Checked) Then
                ' check that at least one node is selected
                bPermissionsValid = (TVPermissions.Nodes.Count > 0)

                If (bPermissionsValid) Then
                    bPermissionsValid = False
                    Dim j As Integer
                    ' The Nodes collection is 1-based, hence 1 To Count; the first checked node
                    ' ends the search.
                    For j = 1 To TVPermissions.Nodes.Count
                        If (TVPermissions.Nodes(j).Checked) Then
                            bPermissionsValid = True
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        IsValid = (IsValid And bPermissionsValid)

        ' enable the ok button
        cmdOK.Enabled = IsValid
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'Annule et quitte
        bReturn = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' NODATE in both fields is later read by cmdOK_Click as now until the configured end date.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ' Blocage pour toujours
        mskDateStart.Text = GUIGUIGlobal_definst.GU.NODATE
        mskDateStop.Text = GUIGUIGlobal_definst.GU.NODATE
    End Sub

    ''' <summary>
    ''' Builds the confirmation text, asks the user, then performs the chosen block; answering
    ''' anything but Yes leaves the form open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim message As New GBasic.GBString
        Dim ConfirmTitre As String

        Dim Permission As String = ""
        Dim TitleList As String = Nothing
        Dim Node As MSComctlLib.Node

        ConfirmTitre = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EconfirmTitle)

        ' build the confirm message
        If (optBlock(0).Checked) Then
            ' Do you confirm this blocking
            message.Value = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EconfirmMessageSN)

            ' build the serial number
            Dim sn As String = mskChid.Text + "-" + mskSerialNum.Text
            message.Replace("%SN%", sn)
        Else
            Dim i As Integer
            Dim ItemCount As Short

            ItemCount = 0
            ' The first checked title is held in TitleList; at the second both become tab-indented
            ' "- " lines in Permission, and later ones are appended, e.g. A, B, C checked gives
            ' three lines and ItemCount 3.
            For i = 1 To TVPermissions.Nodes.Count
                Node = TVPermissions.Nodes(i)
                If (Node.Checked) Then
                    If (ItemCount = 0) Then
                        TitleList = Node.Text
                        ItemCount = 1
                    Else
                        If (ItemCount = 1) Then
                            Permission = vbTab & "- " + TitleList
                            Permission = Permission & vbCrLf + vbTab & "- " & Node.Text
                            ItemCount = 2
                        Else
                            Permission = Permission & vbCrLf + vbTab & "- " & Node.Text

                            ItemCount = ItemCount + 1
                        End If
                    End If
                End If
            Next

            ' Exactly one checked node uses the singular template with %TITLE%; any other count
            ' uses the plural one with %TITLES%.
            If (ItemCount = 1) Then
                ' Do you confirm this blocking
                message.Value = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EconfirmMessagePermission)

                message.Replace("%TITLE%", TitleList)
            Else
                ' Do you confirm this blocking
                message.Value = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EconfirmMessagePermissions)

                message.Replace("%TITLES%", Permission)
            End If
        End If

        Dim StartD, StopD As Date
        ' NODATE as start means the block begins now.
        If (mskDateStart.Text = GUIGUIGlobal_definst.GU.NODATE) Then
            StartD = Now
        Else
            StartD = CDate(mskDateStart.Text)
        End If
        message.Replace("%START%", StartD)

        ' NODATE as stop falls back to the configured end date.
        If (mskDateStop.Text = GUIGUIGlobal_definst.GU.NODATE) Then
            StopD = GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
        Else
            StopD = CDate(mskDateStop.Text)
        End If
        ' Adding one day and removing one second moves a midnight stop to the last second of that
        ' day, e.g. 10 Jan 00:00 becomes 10 Jan 23:59:59, so the stop day is included.
        StopD = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, StopD)
        StopD = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, StopD)
        message.Replace("%STOP%", StopD)

        message.Value = message.Value & vbCrLf & vbCrLf & GGlobal.MMessage.FindMessage(MyDomain, ELabel.EConfirmMessage)

        Dim msg As String = txtMsg.Text
        ' The default text only replaces an empty message in the confirmation; the blocking calls
        ' still receive txtMsg.Text as typed.
        If (msg = "") Then
            msg = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EtxtBlocking)
        End If

        message.Replace("%MSG%", msg)

        ' ask confirm
        If (GUI.GMessageBox.Question(message.Value, ConfirmTitre, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes) Then
            ' OK do it
            Dim Result As ValidationView
            ' Checked nodes are turned back into PermissionView entries through their keys rather
            ' than their positions.
            If (optBlock(1).Checked) Then
                ' build permissions list
                Dim pl As New GSDControl.GPermissionCollection
                Dim i As Integer
                For i = 1 To TVPermissions.Nodes.Count
                    Node = TVPermissions.Nodes(i)
                    If (Node.Checked) Then
                        ' Mid from position 2 drops the leading "N", e.g. "N3" gives index 3.
                        Dim index As Integer = CInt(Mid(Node.Key, 2))
                        pl.Add(ReadData.Permissions(index))
                    End If
                Next

                Result = GSDControl.GAccessControl.CurrentAccessControl.BlockPermissions(CurrentCompanyCode, pl, StartD, StopD, txtMsg.Text)
            Else
                ' The data carrier is rebuilt from the chip type and serial number fields; the
                ' Luhn key is not passed.
                Result = GSDControl.GAccessControl.CurrentAccessControl.BlockDataCarrier(CurrentCompanyCode, New DataCarrierIdView(CType(CInt(mskChid.Text), GDevice.GDeclaration.EChipType), mskSerialNum.Text), StartD, StopD, txtMsg.Text)
            End If

            ' terminer le blocage
            If Result.Value Then
                ' Success or failure is reported before the form closes.
                GUI.GMessageBox.Information(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EBlockOK), GGlobal.MMessage.FindMessage(MyDomain, ELabel.EBlockFinish))
            Else
                GUI.GMessageBox.Exclamation(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EBlockDefault), GGlobal.MMessage.FindMessage(MyDomain, ELabel.EBlockFinish))
            End If

            ' return code of blocking
            bReturn = Result.Value
            ' close form
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' ShowPeriod fills DateD and DateF; the fields change only when the user did not cancel.
    ''' </summary>
    Private Sub cmdPeriod_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdPeriod.Click
        Dim DateD, DateF As New GBasic.GBDate
        Dim Annulation As New GBasic.GBBoolean

        ' click on Period button
        GUIIxnorelGUIGlobal_definst.GUG.ShowPeriod(DateD, DateF, Annulation)

        If (Not Annulation.Value) Then
            mskDateStart.Text = DateD.DateFormatString
            mskDateStop.Text = DateF.DateFormatString
        End If
    End Sub

    ''' <summary>
    ''' Runs when Display calls ShowDialog, after Display has already filled the fields.
    ''' </summary>
    Private Sub frmBlockKC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        bComponentsLoaded = True

        ' load messages
        LoadMessages()
    End Sub

    ''' <summary>
    ''' Each field change handler reruns UpdateContext so cmdOK tracks the current input.
    ''' </summary>
    Private Sub mskChid_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskChid.Change
        UpdateContext()
    End Sub

    Private Sub mskDateStart_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateStart.Change
        UpdateContext()
    End Sub

    Private Sub mskDateStop_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateStop.Change
        UpdateContext()
    End Sub

    Private Sub mskLuhnKey_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLuhnKey.Change
        UpdateContext()
    End Sub

    Private Sub mskSerialNum_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskSerialNum.Change
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Only the button becoming checked triggers validation, so one selection change runs
    ''' UpdateContext once.
    ''' </summary>
    Private Sub optBlock_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBlock.CheckedChanged
        If (bComponentsLoaded) Then
            If (eventSender.Checked) Then
                optBlock.GetIndex(eventSender)

                UpdateContext()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking or unchecking a permission node can make the selection valid or invalid, so
    ''' validation reruns.
    ''' </summary>
    Private Sub TVPermissions_NodeCheck(ByVal eventSender As Object, ByVal eventArgs As AxMSComctlLib.ITreeViewEvents_NodeCheckEvent) Handles TVPermissions.NodeCheck
        UpdateContext()
    End Sub
End Class
