''' <summary>
''' Prints a consecutive range of card numbers through the GCardSystem handed to InitCreate, and
''' adds each number that prints to the GCollectionString the caller supplies. On first activation
''' it checks printer availability and, unless GTSKPrintingOK is already set, starts the
''' GTskPrinting task; UpdateContext then enables or disables the inputs and buttons from
''' GTSKPrintingOK. Three numeric boxes (first, last, count) keep each other consistent through
''' Change handlers guarded by the UpdateInterval flag. Start asks ChooseSupport for a print
''' support, then prints from first to last, logging each number to lstStatus and stopping at the
''' first failure. Closing the form stops the printing task.
''' </summary>
Friend Class frmCreate
    Inherits System.Windows.Forms.Form
    '____________________________________________________________________________________
    Private NumberList As GBasic.GCollectionString
    ''' <summary>
    ''' Set only by InitCreate; frmCreate_Activated, cmdStart_Click and ChooseSupport use it without
    ''' a null check, so InitCreate has to run before the form is first activated.
    ''' </summary>
    Private CardSystem As GGCardSystem.GCardSystem
    ''' <summary>
    ''' Drives the controls through UpdateContext; Load sets it False, InitCreate sets it True when
    ''' InitPrinter returns False, and the first activation otherwise takes the result of
    ''' StartTskPrinting.
    ''' </summary>
    Private GTSKPrintingOK As Boolean
    '----------------------------------------------------------------
    Private UpdateInterval As Boolean
    '----------------------------------------------------------------
    Private Working As Boolean
    '----------------------------------------------------------------
    Private FormBasicTitle As String
    '--------------------------------------------------------------------------
    Public Sub InitCreate(ByRef myCardSystem As Object, ByRef myNumberList As GBasic.GCollectionString)
        ' Stores the card system and the list that receives printed numbers, then initialises the
        ' printer, showing MakeErrMessage text in the status panel when InitPrinter returns False.
        ' Load also assigns GTSKPrintingOK, so the value that remains depends on whether this runs
        ' before or after the form loads.
        With Me
            ' CType throws InvalidCastException when the object is not a GGCardSystem.GCardSystem;
            ' a Nothing argument yields Nothing and then fails on the InitPrinter call.
            .CardSystem = CType(myCardSystem, GGCardSystem.GCardSystem)
            .NumberList = myNumberList
            '-----------
            Dim PrinterOk As Boolean
            '----------------------------------------------------------
            PrinterOk = .CardSystem.InitPrinter()
            '----------------------------------------------------------
            If Not PrinterOk Then
                '----------------------------------------------------------------------------------------------------------
                Call .DisplayStatus(EfrmCreate.ENone, .MakeErrMessage())
                '----------------------------------------------------------------------------------------------------------
                .StatusBar1.Panels(EPanel.EPanelPicture).Visible = True
                '----------------------------------------------------------------------------------------------------------
                .GTSKPrintingOK = True
                '----------------------------------------------------------------------------------------------------------
            End If
        End With
    End Sub
    '--------------------------------------------------------------------------
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Close raises frmCreate_Closed, which calls StopTskPrinting.
        Call Me.Close()
    End Sub
    ''' <summary>
    ''' Prints every number from the first box to the last box inclusive on the support from
    ''' ChooseSupport; nothing happens when ChooseSupport returns Nothing.
    ''' </summary>
    Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
        Dim i As Integer
        Dim CardNumber As String
        '---------------------------------------------
        Dim Support As GData.GPrintSupport
        '------------------------------------------------------------------------
        Support = ChooseSupport()
        '------------------------------------------------------------------------
        If Not Support Is Nothing Then
            '--------------------------------------------------------------------
            Call Me.Refresh()
            ' Both bounds go through CInt, so non-numeric text throws, and when first exceeds last
            ' the body never runs. Example: first 5 and last 7 try 5, 6 and 7; if 6 fails, only 5
            ' is in NumberList and 7 is never tried.
            For i = CInt(GNumFirstNumber.Text) To CInt(GNumLastNumber.Text)
                '----------------------------------------------------------------
                GDataGDGlobal_definst.GD.CardNumberToEdit.Value = CStr(i)
                '----------------------------------------------------------------
                If CardSystem.PrintCard(Support.Support.Code, Support.PrinterSource.Value, CardSystem.PrintingFormatCode) Then
                    ' The string given to NumberList and lstStatus is the one passed through
                    ' FormatCardNumber, not the plain loop value.
                    CardNumber = CStr(i)
                    '------------------------------------------------------------
                    CardSystem.FormatCardNumber(CardNumber)
                    '------------------------------------------------------------
                    Call NumberList.Add(CardNumber, Nothing, Nothing, Nothing)
                    '------------------------------------------------------------
                    Call AddStatusMessage(EfrmCreate.ENone, CardNumber)
                Else
                    '------------------------------------------------------------
                    Call AddStatusMessage(EfrmCreate.ENone, MakeErrMessage())
                    ' Stops at the first failed card after logging the text held by the shared GB
                    ' error object; cards printed before it remain in NumberList. The global
                    ' CardNumberToEdit, set before each PrintCard, is cleared after the loop in
                    ' both cases.
                    Exit For
                    '------------------------------------------------------------
                End If
                '----------------------------------------------------------------
            Next
            '--------------------------------------------------------------------
            '-------------------------------------------------------
            GDataGDGlobal_definst.GD.CardNumberToEdit.Value = ""
            '-------------------------------------------------------
        End If
        '------------------------------------------------------------------------
    End Sub
    '----------------------------------------------------------------
    Private Sub frmCreate_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' A Static local in an instance method keeps its value for this form instance, so the
        ' check and the task start run on the first activation only, even when the printer was
        ' unavailable then.
        Static Debut As Boolean = True
        '--------------------------------------------------------------------
        If Debut Then
            '--------------------------------------------------------------------
            Debut = False
            '--------------------------------------------------------------------
            If CardSystem.IsPrinterAvailable() Then
                '--------------------------------------------------------------------
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                '--------------------------------------------------------------------
                Call Me.DisplayStatus(EfrmCreate.ERunningGTSKPrinting, "...")
                ' DisplayStatus hides the picture panel for every domain except EPrinting, so it
                ' is shown again after that call.
                Me.StatusBar1.Panels(EPanel.EPanelPicture).Visible = True
                ' Refresh repaints at once, so the status text appears before the following calls
                ' run on the UI thread.
                Call Me.Refresh()
                '--------------------------------------------------------------------
                If Not Me.GTSKPrintingOK Then
                    '--------------------------------------------------------------------
                    Me.GTSKPrintingOK = GDevice.GTskPrinting.StartTskPrinting()
                    '--------------------------------------------------------------------
                End If
                '--------------------------------------------------------------------
                Call Me.DisplayStatus(EfrmCreate.ENone)
                '--------------------------------------------------------------------
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                '--------------------------------------------------------------------
                Call Me.UpdateContext()
                '--------------------------------------------------------------------
            End If
            '--------------------------------------------------------------------
        End If
        '--------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Resets the flags, loads the captions and sets both bounds to 1; the count box is written
    ''' only by the Change handlers. UpdateContext here disables the controls because GTSKPrintingOK
    ''' has just been set False.
    ''' </summary>
    Private Sub frmCreate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------------
        With Me
            .Working = False
            '------------------------------------------------------------------------------
            .GTSKPrintingOK = False
            '------------------------------------------------------------------------------
            .UpdateInterval = True
            '------------------------------------------------------------------------------
            Call .LoadMessage()
            '------------------------------------------------------------------------------
            .GNumFirstNumber.Text = CStr(1)
            ' UpdateInterval is already True, so if setting Text raises the GNumeric Change
            ' events, their handlers derive the other boxes from these values.
            .GNumLastNumber.Text = CStr(1)
            '------------------------------------------------------------------------------
            Call .UpdateContext()
            '------------------------------------------------------------------------------
        End With
    End Sub
    '------------------------------------------------------------------------------
    Private Sub frmCreate_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        '-----------------------------------------------------------------------------
        Call GDevice.GTskPrinting.StopTskPrinting(False)
        '-----------------------------------------------------------------------------
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub LoadMessage()
        '-----------------------------------------------------------------------------
        With Me
            ' The Cancel caption comes from the shared translator's global messages; every other
            ' caption is looked up with FindMessage(5, ...) using an EfrmCreate value as the
            ' message id.
            .cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
            .Text = GGlobal.MMessage.FindMessage(5, EfrmCreate.ETitle)
            .cmdStart.Text = GGlobal.MMessage.FindMessage(5, EfrmCreate.EcmdStart)
            .lblFirstNumber.Text = GGlobal.MMessage.FindMessage(5, EfrmCreate.ElblFirstNumber)
            .lblLastNumber.Text = GGlobal.MMessage.FindMessage(5, EfrmCreate.ElblLastNumber)
            ' Only the count label gets a " :" suffix.
            .lblNumberOfCard.Text = GGlobal.MMessage.FindMessage(5, EfrmCreate.ElblNumberOfCard) & " :"
            '-----------------------------------------------------------------------------
        End With
    End Sub
    '----------------------------------------------------------------
    Private Enum EfrmCreate
        ''' <summary>
        ''' Each value serves as a FindMessage(5, ...) message id; ENone is also the domain for
        ''' status lines that carry just a number or error text.
        ''' </summary>
        ENone = 0
        ETitle = 1
        ''' <summary>
        ''' The only domain for which DisplayStatus leaves the picture panel visible.
        ''' </summary>
        EPrinting = 2
        ERunningGTSKPrinting = 3
        EChoosePrintingSupportTitle = 4
        EcmdStart = 5
        ElblNumberOfCard = 6
        ElblFirstNumber = 7
        ElblLastNumber = 8
    End Enum
    '---------------------------------------------------------------------
    Private Enum EPanel
        ''' <summary>
        ''' These values index StatusBar1.Panels starting at 1, so Panels(0) is never addressed
        ''' through them.
        ''' </summary>
        EPanelStatus = 1
        EPanelPicture
    End Enum
    '---------------------------------------------------------------------
    Private Sub GNumFirstNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumFirstNumber.Change
        '--------------------------------------------------------------------------
        With Me
            '--------------------------------------------------------------------------
            If .UpdateInterval Then
                '--------------------------------------------------------------------------------------------------------------------------
                .UpdateInterval = False
                '--------------------------------------------------------------------------------------------------------------------------
                .GNumLastNumber.Text = .GNumFirstNumber.Text
                ' UpdateInterval is cleared while one box writes another, so the Change event
                ' raised by that write sees False and returns instead of recomputing in turn.
                ' Because last was just copied from first, the count becomes 1 whenever it is
                ' numeric: first 12 gives last 12 and count 12 - 12 + 1 = 1.
                If IsNumeric(.GNumLastNumber.Text) Then
                    ' CInt rounds the first number to the nearest integer, halves to even, while
                    ' CDbl keeps any fraction of the last number, so fractional input can give a
                    ' fractional count.
                    .GNumNumberOfCard.Text = CStr(CDbl(.GNumLastNumber.Text) - CInt(.GNumFirstNumber.Text) + 1)
                End If
                '--------------------------------------------------------------------------------------------------------------------------
                Call .UpdateContext()
                '--------------------------------------------------------------------------------------------------------------------------
                .UpdateInterval = True
                '--------------------------------------------------------------------------------------------------------------------------
            End If
            '--------------------------------------------------------------------------
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub GNumLastNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumLastNumber.Change
        '----------------------------------------------------------------
        With Me
            '----------------------------------------------------------------
            If .UpdateInterval Then
                '----------------------------------------------------------------
                .UpdateInterval = False
                '----------------------------------------------------------------
                If IsNumeric(.GNumLastNumber.Text) AndAlso IsNumeric(.GNumFirstNumber.Text) Then
                    ' Count is last - first + 1, so last 20 and first 12 give 9; last below first
                    ' gives zero or less, e.g. last 10 and first 12 give -1, and the Start loop
                    ' then prints nothing.
                    .GNumNumberOfCard.Text = CStr(CDbl(.GNumLastNumber.Text) - CInt(.GNumFirstNumber.Text) + 1)
                End If
                '----------------------------------------------------------------
                Call .UpdateContext()
                '----------------------------------------------------------------
                .UpdateInterval = True
                '----------------------------------------------------------------
            End If
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub GNumNumberOfCard_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumNumberOfCard.Change
        '----------------------------------------------------------------
        With Me
            '----------------------------------------------------------------
            If .UpdateInterval Then
                '----------------------------------------------------------------
                .UpdateInterval = False
                '----------------------------------------------------------------
                If IsNumeric(.GNumNumberOfCard.Text) AndAlso IsNumeric(.GNumFirstNumber.Text) Then
                    ' Inverse of the count formula, last = first - 1 + count: first 12 and count 5
                    ' give 16, and count 0 gives 11, one below first.
                    .GNumLastNumber.Text = CStr(CInt(.GNumFirstNumber.Text) - 1 + CInt(.GNumNumberOfCard.Text))
                End If
                '----------------------------------------------------------------
                Call .UpdateContext()
                '----------------------------------------------------------------
                .UpdateInterval = True
                '----------------------------------------------------------------
            End If
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub UpdateContext()
        '----------------------------------------------------------------
        With Me
            '----------------------------------------------------------------
            .GNumFirstNumber.GEnabled = .GTSKPrintingOK
            ' All three range boxes, both buttons (Cancel included) and picCreate follow
            ' GTSKPrintingOK, so none of them is usable until it is True.
            .GNumLastNumber.GEnabled = .GTSKPrintingOK
            .GNumNumberOfCard.GEnabled = .GTSKPrintingOK
            .cmdStart.Enabled = .GTSKPrintingOK
            .cmdCancel.Enabled = .GTSKPrintingOK
            .picCreate.Visible = .GTSKPrintingOK
            '----------------------------------------------------------------
        End With
    End Sub
    '----------------------------------------------------------------
    Private Sub DisplayStatus(ByRef domain As frmCreate.EfrmCreate, Optional ByRef endMessage As String = "")
        '----------------------------------------------------------------------------
        Me.StatusBar1.Panels(EPanel.EPanelStatus).Text = GGlobal.MMessage.FindMessage(5, CShort(domain)) & endMessage
        '----------------------------------------------------------------------------
        Me.StatusBar1.Panels(EPanel.EPanelPicture).Visible = (domain = EfrmCreate.EPrinting)
        '----------------------------------------------------------------------------
    End Sub
    '----------------------------------------------------------------------------
    Private Sub AddStatusMessage(ByRef domain As frmCreate.EfrmCreate, Optional ByRef endMessage As String = "")
        '------------------------------------------------------------------------
        Dim ItemIndex As Integer
        '------------------------------------------------------------------------
        With Me
            '------------------------------------------------------------------------
            ItemIndex = .lstStatus.Items.Add(GGlobal.MMessage.FindMessage(5, CShort(domain)) & endMessage)
            ' Selecting by the index Items.Add returned picks the new line even when the list is
            ' sorted.
            .lstStatus.SetSelected(ItemIndex, True)
            '------------------------------------------------------------------------
        End With
    End Sub
    '----------------------------------------------------------------------------
    Private Function MakeErrMessage() As String
        '----------------------------------------------------------------------------
        MakeErrMessage = GBasicGBGlobal_definst.GB.[Error].message.Message
        '----------------------------------------------------------------------------
    End Function
    '----------------------------------------------------------------
    Private Function ChooseSupport() As GData.GPrintSupport
        '------------------------------------------------------------------------
        Dim SupportList() As GData.GPrintSupport
        ' Returns Nothing when GetPrinterDSupportList returns Nothing, returns the single entry
        ' without asking when there is exactly one, and otherwise asks the user through AskItems;
        ' a zero-length array also goes to the dialog branch.
        Dim PrinterDSupportList As System.Collections.Generic.List(Of GData.GPrintSupport)
        Dim PrintSupport As GData.GPrintSupport
        Dim Selected() As Object
        Dim TitreAsk As String
        '------------------------------------------------------------------------
        SupportList = CardSystem.GetPrinterDSupportList()
        '------------------------------------------------------------------------
        If SupportList Is Nothing Then
            ChooseSupport = Nothing
        ElseIf SupportList.Length = 1 Then
            ChooseSupport = SupportList(0)
        Else
            '-----------------------------------------------------------------------
            PrinterDSupportList = New System.Collections.Generic.List(Of GData.GPrintSupport)
            ' Holds at most one support, the first whose code equals CardSystem.ViewSupportCode,
            ' and stays empty when none matches.
            For Each PrintSupport In SupportList
                If PrintSupport.Support.Code.Value = CardSystem.ViewSupportCode.Value Then
                    Call PrinterDSupportList.Add(PrintSupport)
                    Exit For
                End If
            Next
            '-----------------------------------------------------------------------------
            TitreAsk = GGlobal.MMessage.FindMessage(5, EfrmCreate.EChoosePrintingSupportTitle)
            ' The full SupportList is offered with SelectionMode.One, together with
            ' PrinterDSupportList and the form's Icon; only the first returned item is used.
            Selected = GUIGUIGlobal_definst.GU.AskItems(SupportList, PrinterDSupportList, TitreAsk, "", System.Windows.Forms.SelectionMode.One, False, True, Icon)
            ' An empty result gives Nothing, which makes cmdStart_Click print nothing.
            If Selected.Length > 0 Then
                ChooseSupport = CType(Selected(0), GData.GPrintSupport)
            Else
                ChooseSupport = Nothing
            End If
        End If
        '------------------------------------------------------------------------
    End Function
    '----------------------------------------------------------------
End Class
