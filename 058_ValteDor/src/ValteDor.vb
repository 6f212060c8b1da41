' Wraps the startup of a chain of component libraries and shows the card-system dialogs for the
' rest of the program. GGlobal holds the one shared GValteDor, its config, its message store and
' the connected cashier, and GWGCSGlobal hands that same instance to callers. Init must succeed
' before any dialog is opened, because the forms take their captions from MMessage.
' InitAfterConnect must also run first, because the list and choose methods read
' Cashier.CompanyCode. ChooseCardSystem and ShowCardSystemList both fill frmCardSystemList, and
' ChooseCardSystem passes a GBInteger through which the form returns the user's pick.
Imports System.Reflection
Imports GBasic
Imports GData
Imports GBasic.GDeclaration
Imports GBasic.GGBasic
Imports GBasic.GB
Imports GUI.GU
Imports GData.GD
Imports GCard.GCard
Imports GGCardSystem.GCardSystemList
Imports GUI

''' <summary>
''' Shared state for the whole module. InitOk keeps Init from running its chain again once it
''' has succeeded, and Cashier stays Nothing until InitAfterConnect is called.
''' </summary>
Friend Module GGlobal
    Public CardSystemService As New GValteDor
    Public Config As New GConfig
    Public MMessage As New GMMessage
    Public InitOk As Boolean
    Public Cashier As GCashier
End Module

Public Class GValteDor
    Public [Error] As GError
    'Message
    Public MDataBaseName As String

    ''' <summary>
    ''' Each library starts only if the one before it succeeded. InitOk is set only when every
    ''' step succeeded, so a call after a failed one runs the chain again.
    ''' </summary>
    Function Init() As Boolean
        Dim bRet As Boolean = True
        If Not InitOk Then
            bRet = GBasicGBGlobal_definst.GB.Init(True)
            ' Error is copied only after the first library starts, so a failure in a later library
            ' is not reflected here.
            [Error] = GBasicGBGlobal_definst.GB.Error
            If bRet Then bRet = GDataGDGlobal_definst.GD.Init()
            If bRet Then bRet = GCardGCGlobal_definst.GC.Init()
            If bRet Then bRet = GGCardSystemGCSGlobal_definst.GGCS.Init()
            If bRet Then bRet = GUIGUIGlobal_definst.GU.Init()
            ' The ini path is built from GPath, while the message database named inside it is
            ' resolved below against G7Path.
            If bRet Then Config.Init(GBasicGBGlobal_definst.GB.GPath & "\Ini\ValteDor.ini")
            'Message
            If bRet Then
                bRet = Config.ReadString("Database", "Message", "", MDataBaseName, False)
                ' The path is built even when the read failed; in that case bRet is False and
                ' MMessage.Init is skipped.
                MDataBaseName = GBasicGBGlobal_definst.GB.G7Path & "\" & MDataBaseName
                If Not bRet Then GBasicGBGlobal_definst.GB.ErrorInitMessage(MessageForInit(EInitMessages.EIMInitComponent) & " ValteDor.ini", Me.GetType.Name, MethodBase.GetCurrentMethod.Name, "")
                If bRet Then
                    bRet = MMessage.Init(MDataBaseName)
                    If Not bRet Then GBasicGBGlobal_definst.GB.ErrorInitMessage(MessageForInit(EInitMessages.EIMDatabase) & " ValteDor", Me.GetType.Name, MethodBase.GetCurrentMethod.Name, "")
                End If
            End If
            InitOk = bRet
        End If
        Init = bRet
    End Function
    ''' <summary>
    ''' Which dialog opens depends on CardSystem: the barcode form gets Mode and the keycard form
    ''' gets NumBadges. NumCard is written only after the modal dialog closes, and any other card
    ''' system leaves NumCard as it was.
    ''' </summary>
    Sub ShowAllocateCard(ByRef frm As Object, ByRef CardSystem As GGCardSystem.GDeclaration.ECardSystem, ByRef NumBadges As Collection, ByRef Mode As GDeclaration.EWindowMode, ByRef NumCard As GBasic.GBString)
        Select Case CardSystem
            Case GGCardSystem.GDeclaration.ECardSystem.ECSLoyaltyG7Barcode
                With New frmAllocateLG7BC()
                    .frmMain = CType(frm, Form)
                    .WindowMode = Mode
                    .ShowDialog()
                    NumCard.Value = .NumCard.Value
                End With

            Case GGCardSystem.GDeclaration.ECardSystem.ECSLoyaltyG7Keycard
                With New frmAllocateLG7KD()
                    .frmMain = CType(frm, Form)
                    .NumBadges = NumBadges
                    .ShowDialog()
                    NumCard.Value = .NumCard.Value
                End With

        End Select
    End Sub

    Public Sub ShowCardSystemList()
        Dim CardSystemList As GGCardSystem.GCollectionGCardSystem = Nothing
        Dim bRet As Boolean
        Dim CardSystem As GGCardSystem.GCardSystem
        Dim ReturnCardSystemList As New GGCardSystem.GCollectionGCardSystem

        ' Passing Nothing for all three filters lists every card system of the cashier's company.
        ' The visibility check against the cashier is done in the loop below.
        bRet = GGCardSystemGCSGlobal_definst.GGCS.MakeCardSystemFilteredList(Cashier.CompanyCode, Nothing, Nothing, Nothing, CardSystemList)
        For Each CardSystem In CardSystemList
            If CardSystem.IsAllowed(Cashier) Then ReturnCardSystemList.Add(CardSystem, Nothing, Nothing, Nothing)
        Next
        ' No IRefSelected is set, so the form opens in browse mode with its Open button rather
        ' than OK.
        With New frmCardSystemList()
            .List = ReturnCardSystemList
            .ShowDialog()
        End With
    End Sub
    Public Sub ShowCardSystem(ByRef CardSystem As GGCardSystem.GCardSystem)
        With New mdiCardSystem()
            .CardSystem = CardSystem
            .ShowDialog()
        End With
    End Sub


    ''' <summary>
    ''' Returns False when the list cannot be built or nothing is picked. On success it returns the
    ''' result of loading the chosen component into CardSystem.
    ''' </summary>
    Function ChooseCardSystem(ByRef FilterCardType As GBInteger, Optional ByRef FilterJob As GBInteger = Nothing, Optional ByRef FilterWithReader As GBBoolean = Nothing, Optional ByRef CardSystem As GGCardSystem.GCardSystem = Nothing, Optional ByVal DefaultCardSystemCode As GGCardSystem.GDeclaration.ECardSystem = 0) As Boolean
        Dim IRefSelected As New GBInteger()
        Dim CardSystemList As GGCardSystem.GCollectionGCardSystem = Nothing

        ' Cleared first so the caller sees Nothing on every early exit.
        CardSystem = Nothing

        If Not GGCardSystemGCSGlobal_definst.GGCS.MakeCardSystemFilteredList(Cashier.CompanyCode, FilterCardType, FilterJob, FilterWithReader, CardSystemList) Then Exit Function

        ' With exactly one candidate the dialog is skipped. The collection is indexed from 1.
        If CardSystemList.Count = 1 Then
            IRefSelected.Value = CShort(CardSystemList.Item(1).Code)
        Else
            ' The default code only pre-highlights its row, because the form's Load resets the
            ' value to 0 after filling the grid. For example, with three systems and the keycard
            ' system as default, that row is selected on open. OK writes the current row's code,
            ' while Close leaves 0, so the function returns False.
            IRefSelected.Value = CShort(DefaultCardSystemCode)
            With New frmCardSystemList()
                .List = CardSystemList
                .IRefSelected = IRefSelected
                .ShowDialog()
            End With
        End If
        ' Zero means the dialog was closed without OK, or no code was chosen.
        If IRefSelected.Value = 0 Then Exit Function

        ChooseCardSystem = GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(CType(IRefSelected.Value, GGCardSystem.GDeclaration.ECardSystem), CardSystem)
    End Function

    Public Sub InitAfterConnect(ByRef Cashier As GCashier)
        GGlobal.Cashier = Cashier
    End Sub

End Class

Public Class GWGCSGlobal
    ''' <summary>
    ''' Always returns the module's single instance, so every caller shares its init state and the
    ''' cashier set on it.
    ''' </summary>
    Public ReadOnly Property GWGCS() As GValteDor
        Get
            GWGCS = CardSystemService
        End Get
    End Property
End Class
