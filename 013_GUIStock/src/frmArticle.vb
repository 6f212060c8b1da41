Public Partial Class frmArticle

    'List of articleTicket of the Article
    Private articleTicketList As New GBasic.GGenericCollection(Of GStock.GArticleTicket)

    'Current Article
    Private article As GStock.GArticle

    'XArray used to limit the number of query
    Dim XTickets As New GUI.GXArray

    Private Const CTKCODE As Integer = 0
    Private Const CSFTYE As Integer = 1
    Private Const NBCOL As Integer = 2

    Private nbTickets As Integer

    'Booleans
    Private GCreate As Boolean
    Private Modify As Boolean
    Private AllowUpd As Boolean

    'Component for EwL
    Private Enum EfrmPartner
        EfraTicketList = 1
    End Enum

    'Constructor
    Public Sub New(ByVal article As GStock.GArticle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.article = article

    End Sub

    'Restricted subs
    Private Sub cmdOK_Click(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim GB As New GBasic.GBString
        Dim bOK As Boolean
        Dim at As GStock.GArticleTicket

        bOK = True

        'Begin Transaction
        '**********************

        If Modify Then


            ' Saving runs only when something changed. Otherwise bOK stays True and OK simply
            ' closes the form.
            GStock.GGStock.BeginTransaction()

            'PHASE 1: Modify the Article
            article.Label.Value = Me.txtLabel.Text
            If GCreate Then

                'Create the onbject
                article.Code.Value = Trim(Me.mskCode.Text)
                article.CompanyCode.Value = GGlobal.UI.Company.Code.Value
                bOK = article.AddNew(False)

            Else

                bOK = article.Update(False)

            End If

            'PHASE 2: Delete All Tickets

            If bOK Then
                ' All stored tickets are deleted and the full in-memory list is written again, so
                ' the saved set always matches the grid. A failure here or below is passed to
                ' EndTransaction as False.
                bOK = article.DeleteAllTickets(False)
            End If


            'PHASE 3: Add the complete list of tickets
            If bOK Then

                For Each at In articleTicketList

                    bOK = article.AddNewTicket(at, False)
                    If Not bOK Then
                        ' Stop at the first ticket that fails, so that False reaches
                        ' EndTransaction.
                        Exit For
                    End If

                Next

            End If
            'End Transaction
            '*****************

            GStock.GGStock.EndTransaction(bOK)

        End If

        If bOK Then

            ' Cleared before Close so the Closing handler does not ask about unsaved changes.
            Modify = False
            Me.Close()

        Else

            GUI.GErrorMessage.Display(GGlobal.GBasicGBGlobal_definst.GB.Error, True, "")

        End If

    End Sub

    Private Sub cmdCancel_CLick(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub frmPartner_Closing(ByVal sender As Object, _
    ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing


        'If the item is being modified
        If Modify And AllowUpd Then

            'Ask the user for the modification he wants to do
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then

                ' Only a No answer (the box shut counts as No) keeps the form open; Yes lets it close.
                e.Cancel = True

            End If

        End If


    End Sub

    'Message
    Private Sub LoadMessage()
        Dim TR As GUI.GTranslator

        'Set the title
        Me.Text = GGlobal.UI.GetFormTitle(GDeclaration.EObjectType.EArticle, article.Code.Value)

        'Get the translator
        TR = GGlobal.GUIGUIGlobal_definst.GU.Translator

        'Set the name of buttons
        Me.cmdOK.Text = TR.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        Me.cmdCancel.Text = TR.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

        Me.fraTicketList.Text = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETickets)
        Me.cmdEdit.Text = TR.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EEditMessage)
        Me.cmdAdd.Text = TR.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EAdd)

        Me.fraIdentification.Text = TR.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EIdentification)
        Me.lblCode.Text = TR.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
        Me.lblLabel.Text = TR.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)

        Me.TL.Columns(CSFTYE).Caption = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ESaleFlowType)
        Me.TL.Columns(CTKCODE).Caption = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETicket)

        'Free the translator
        TR = Nothing

    End Sub

    'Events
    Private Sub frmPartner_Load(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles Me.Load

        'Load the header
        '****************

        GCreate = article.Code.Value = ""

        'Set the AllowUpd flag
        AllowUpd = True

        'Define the properties of the grid
        InitGrid()

        'If GCreate
        If GCreate Then

            'Hide the code textbox 
            Me.lblCodeValue.Visible = False


        Else

            'Get the list of ticket of the current article
            article.GetTicketList(articleTicketList)

            'Manage visibility and read only
            Me.mskCode.Visible = False

            ' Setting the text raises TextChanged, which sets Modify. Load resets Modify to False
            ' at its end.
            Me.txtLabel.Text = article.Label.Value

            'Show the code
            Me.lblCodeValue.Text = article.Code.Value

        End If

        'Fill the grid
        LoadGrid()

        'Translate Message
        LoadMessage()

        'Update context
        UpdateContext()

        'Set the minimum Size
        MinimumSize = Size

        'Set Modify to false
        Modify = False

    End Sub

    'Update the context
    Private Sub UpdateContext()

        Dim bOK As Boolean

        bOK = True
        ' A code is required only when creating. When editing, the mask is hidden and the code is
        ' shown read-only.
        bOK = bOK And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(Not (GCreate And Me.mskCode.Text = ""), Me.lblCode)
        bOK = bOK And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(Me.txtLabel.Text <> "", Me.lblLabel)
        ' An article needs at least one ticket before OK is enabled.
        bOK = bOK And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(nbTickets > 0, Me.fraTicketList)

        'Menu update
        Me.cmdEdit.Enabled = (nbTickets > 0) And AllowUpd
        ' The checks use And rather than AndAlso, so every IsFieldValid call runs even after an
        ' earlier field fails.
        Me.cmdOK.Enabled = bOK And AllowUpd

    End Sub

    Private Sub mskCode_Change(ByVal Sender As Object, _
    ByVal e As System.EventArgs) Handles mskCode.Change

        Modify = True
        'Update the context
        UpdateContext()

    End Sub

    Private Sub txtLabel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLabel.TextChanged

        'Set the modification true
        Modify = True
        'Update the context
        UpdateContext()

    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles cmdAdd.Click

        Dim at As New GStock.GArticleTicket

        Dim FAt As New frmArticleTicket(at)

        If FAt.ShowDialog() = Windows.Forms.DialogResult.OK Then

            'Increase number of tickets
            nbTickets += 1
            ' The array grows to nbTickets rows and the new last row is filled just below.
            XTickets.Redim(0, nbTickets - 1, 0, NBCOL - 1)

            Me.TL.Bookmark = 0
            Me.TL.Refresh()
            'Force Filling the line
            FillRowFromTicket(nbTickets - 1, at)
            'Add the ticket in the collection at the last position
            articleTicketList.Add(at, Nothing, Nothing, Nothing)

            'Set the modification
            Modify = True

        End If

        'Update the context
        UpdateContext()

    End Sub

    'Grid
    Private Sub InitGrid()

        Dim E As C1.Win.C1TrueDBGrid.ValueItem
        Dim values As C1.Win.C1TrueDBGrid.ValueItems
        Dim errorFound As Boolean

        Dim M As New GBasic.GMessage

        GUI.GTDBGrid.SetStandardStyle(Me.TL, False)

        'Disable select
        TL.AllowColSelect = False

        'Set the code of columsn Size
        Me.TL.Splits(0).DisplayColumns(0).Width = 100

        'Set the Value Item for Column Label type
        values = Me.TL.Columns(1).ValueItems
        ' Column 1 holds the SaleFlowType code. Translate shows the matching message text in place
        ' of the code.
        values.Translate = True

        'Formats for columns
        With GStock.GGStock.MMessage

            errorFound = .FindFirstMessage(6, M)

            ' Every message found is added as a value item. The loop ends when FindNextMessage
            ' returns False.
            Do While errorFound
                E = New C1.Win.C1TrueDBGrid.ValueItem
                E.Value = M.Code
                E.DisplayValue = M.Message
                values.Values.Add(E)

                errorFound = GStock.GGStock.MMessage.FindNextMessage(M)
            Loop

        End With

        values = Nothing


        Me.TL.Splits(0).DisplayColumns(1).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
        Me.TL.Splits(0).DisplayColumns(0).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near


    End Sub

    Private Sub LoadGrid()
        'This procedure fills the grid with the tickets of the article

        Dim i As Integer

        'Reinit the array
        Me.nbTickets = Me.articleTicketList.Count
        ' The array always has one row per ticket in the list, so grid row i maps to list position
        ' i.
        Me.XTickets.Redim(0, nbTickets - 1, 0, NBCOL - 1)

        i = 0

        For Each at As GStock.GArticleTicket In articleTicketList

            FillRowFromTicket(i, at)
            i += 1

        Next

        'Bind The array to the grid
        XTickets.BindToGrid(Me.TL)

    End Sub

    ''' <summary>
    ''' Column 0 shows the ticket code followed directly by the min unit, with no separator. For
    ''' example, code "AB" and min unit "2" give "AB2".
    ''' </summary>
    Private Sub FillRowFromTicket(ByVal row As Integer, ByVal at As GStock.GArticleTicket)
        'Procedure to fill a row
        ' row: The num of the row to fill
        ' at:  an articleticket to fill the row

        XTickets.Value(row, CTKCODE) = at.TicketCode.Value & at.TicketMinUnit
        XTickets.Value(row, CSFTYE) = at.SaleFlowType

    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click

        Dim at As GStock.GArticleTicket
        Dim FAt As frmArticleTicket

        ' The collection is 1-based and grid rows are 0-based, hence the + 1.
        at = Me.articleTicketList.Item(TL.Bookmark + 1)


        FAt = New frmArticleTicket(at)

        ' The row is rebuilt from the same object held in the list, so the list and the grid stay
        ' in step.
        If FAt.ShowDialog = Windows.Forms.DialogResult.OK Then

            'Force Filling the line
            FillRowFromTicket(TL.Bookmark, at)

            'Set the modification
            Modify = True

        End If



    End Sub

    Private Sub TL_DoubleClick(sender As Object, e As System.EventArgs) Handles TL.DoubleClick

        ' Edit is enabled only when there is at least one ticket and updates are allowed. This
        ' guard keeps a double-click on an empty grid from reaching a missing item.
        If cmdEdit.Enabled Then
            cmdEdit.PerformClick()
        End If

    End Sub

End Class
