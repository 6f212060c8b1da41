' Sets up the GardeDex card module and opens its dialogs. Init brings up the shared libraries in
' order, loads GardeDex.ini and opens the message database, which ChooseDSupportView later reads
' through MMessage. State is shared through the GGlobal module: the GGardeDex instance handed out
' by GWGCDGlobal, the config, the message store, the cashier stored by InitAfterConnect, and the
' InitOk flag. The Show methods each build a form, pass it their arguments and, except ShowRead,
' show it modally.
Imports GBasic
Imports GData
Imports GGCardSystem
Imports GCard
Imports GWGClient

Imports GGCLient

Imports GUI

Public Class GGardeDex
    ''' <summary>
    ''' Holds GB.Error as it stood right after GB.Init; later steps do not update it.
    ''' </summary>
    Public [Error] As GError
    Public MDataBaseName As String

    ''' <summary>
    ''' Runs only while InitOk is False. Each step runs only if every earlier one succeeded, so the
    ''' first failure stops the chain. InitOk stores the final result, so a failed Init is attempted
    ''' again on the next call.
    ''' </summary>
    Public Function Init() As Boolean
        Init = True
        If Not InitOk Then
            Init = GB.Init(True)
            [Error] = GB.Error

            If Init Then Init = GD.Init
            If Init Then Init = GCardGCGlobal_definst.GC.Init
            If Init Then Init = GGCS.Init
            If Init Then Init = GWGC.Init
            If Init Then Init = GU.Init

            If Init Then Config.Init(GB.GPath & "\Ini\GardeDex.ini")

            If Init Then
                Init = Config.ReadString("Database", "Message", "", MDataBaseName, False)
                ' The name read from the ini file is made relative to GB.G7Path. This join also
                ' runs when the read fails.
                MDataBaseName = GB.G7Path & "\" & MDataBaseName

                If Not Init Then GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GardeDex.ini", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "")

                If Init Then
                    Init = MMessage.Init(MDataBaseName)
                    If Not Init Then GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GardeDex", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "")
                End If

            End If

            InitOk = Init
        End If

    End Function

    Public Sub InitAfterConnect(ByRef Cashier As GData.GCashier)
        GGlobal.Cashier = Cashier
    End Sub

    ''' <summary>
    ''' A group with a null InternalRef opens the form in create mode. If CreateFromIRef is given,
    ''' the new group takes that reference and gets an empty label.
    ''' </summary>
    Public Sub ShowCardGroup(ByRef CardGroup As GCard.GCardGroup, Optional ByRef CreateFromIRef As GBDouble = Nothing)
        Dim F As New mdiCardGroup
        F.Create = CardGroup.InternalRef.DoubleIsNull
        If F.Create And Not CreateFromIRef Is Nothing Then
            CardGroup.InternalRef.Value = CreateFromIRef.Value
            CardGroup.Label.Value = ""
        End If
        F.CreateFromIRef = CreateFromIRef

        F.CardGroup = CardGroup
        F.ShowDialog()
    End Sub

    Public Sub ShowReload(ByRef CardSystem As GGCardSystem.GCardSystem, ByRef CardComponent As Object, ByRef OwnerCompanyCode As String)
        Dim Frm As New frmCreate
        Frm.InitReload(CardSystem, CardComponent, OwnerCompanyCode)
        Frm.ShowDialog()
    End Sub

    Public Sub ShowCreate(ByVal CardSystem As GGCardSystem.GCardSystem, ByVal CardComponent As GBCard.GCardComponent, ByVal OwnerCompanyCode As String, ByRef NumberList As GBasic.GCollectionString)
        ' When the component handles creation itself and returns True, the generic frmCreate form
        ' is never opened.
        If CardComponent.ShowCreate(CardSystem, NumberList) Then Exit Sub

        Dim Frm As New frmCreate
        Frm.InitCreate(CardSystem, CardComponent, OwnerCompanyCode, NumberList)
        Frm.ShowDialog()
    End Sub

    Public Sub ShowRead(ByRef CardSystem As GGCardSystem.GCardSystem, ByRef CardComponent As GBCard.GCardComponent, ByRef AllowCreate As Boolean, ByRef OwnerCompanyCode As String, ByRef NumberList As GBasic.GCollectionString)
        If CardComponent.ShowCreate(CardSystem, NumberList) Then Exit Sub
        Dim Frm As New frmCreate
        Frm.InitRead(CardSystem, CardComponent, AllowCreate, OwnerCompanyCode, NumberList)
    End Sub

    Public Sub ShowCreateFile()
        Dim Frm As New frmCreateFile
        Frm.ShowDialog()
    End Sub

End Class

'''<summary>
'''Modulo de Variables Globales
''' </summary>
Friend Module GGlobal
    Public CardApplicationInstance As New GGardeDex
    Public Config As New GBasic.GConfig()

    Public MMessage As New GBasic.GMMessage
    Public Cashier As GData.GCashier
    Public InitOk As Boolean
    Public AllowUpd As Boolean

    ''' <summary>
    ''' Returns Nothing when there are no views and returns a single view without asking. With two
    ''' or more, the user chooses one, starting from a preselection of the first view whose code
    ''' matches CardSystem.ViewSupportCode.
    ''' </summary>
    Public Function ChooseDSupportView(ByVal CardSystem As GGCardSystem.GCardSystem) As GViewSupport
        Dim Support As GData.GViewSupport()

        Support = CardSystem.GetReaderDSupportViewList
        If Support Is Nothing OrElse Support.Length = 0 Then Return Nothing
        If Support.Length = 1 Then Return Support(0)

        Dim SelectedIndex As New List(Of GData.GViewSupport)
        For Each VS As GData.GViewSupport In Support
            If VS.Support.Code.Value = CardSystem.ViewSupportCode.Value Then
                SelectedIndex.Add(VS)
                Exit For
            End If
        Next

        Dim Message As String
        Message = MMessage.FindMessage(EGardeDexDomain.EGWGCDChooseDSupportView, 0)

        Dim Sel() As Object
        Sel = GU.AskItems(Support, SelectedIndex, Message, "", SelectionMode.One, False, True, Nothing)
        ' An empty selection returns Nothing, the same as having no views.
        If Sel.Length > 0 Then
            Return Sel(0)
        Else
            Return Nothing
        End If
    End Function

End Module

''' <summary>
''' Every caller receives the same shared GGardeDex instance held in GGlobal.
''' </summary>
Public Class GWGCDGlobal
    ReadOnly Property GWGCD() As GGardeDex
        Get
            Return CardApplicationInstance
        End Get
    End Property
End Class
