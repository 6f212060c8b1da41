Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' A block contract (table Contract of the SYSALIXBlock database) with its sale and invoicing
''' price groups and its discount blocks (ContractDiscount), all written through GMBlockContract.
''' The discount rows of the main currency, ordered by MaximumPrice, cut the turnover into blocks:
''' a block runs from the previous row's MaximumPrice (0 for the first) to its own, a null
''' MaximumPrice leaving it open, and earns its Rate percent. CalculateBlock loads them into
''' DiscountDetails for the invoicing.
''' </summary>
Public Class GContract
    Inherits GData.GAbstractGContract

    Public DiscountDetails As New GCollectionGDiscountDetail

    Public Function AddNew(Optional ByVal GCommit As Boolean = False) As Boolean
        InsertDate.Value = Now
        UpdateDate.Value = Now
        Return GGlobal.MBlockContract.AddNewContract(Me, GCommit)
    End Function

    Public Function Update(Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.UpdateContract(Me, GCommit)
    End Function

    Public Function Delete(Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.DeleteContract(Me, GCommit)
    End Function

    Public Function DeleteAllPG(Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.DeleteAllPG(Me, GCommit)
    End Function

    Public Function AddLinkPG(ByVal PriceGroupCompany As GBString, ByVal PriceGroupCode As GBString, Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.AddLinkPG(Me, PriceGroupCompany, PriceGroupCode, GCommit)
    End Function

    Public Function DeleteAllPGI(Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.DeleteAllPGI(Me, GCommit)
    End Function

    Public Function AddLinkPGI(ByVal PriceGroupCompany As GBString, ByVal PriceGroupCode As GBString, Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.AddLinkPGI(Me, PriceGroupCompany, PriceGroupCode, GCommit)
    End Function

    Public Function DeleteAllDiscount(Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.DeleteAllDiscount(Me, GCommit)
    End Function

    ''' <summary>A discount row in the currency CurrencyCode of the main currency's company.</summary>
    Public Function AddNewDiscount(ByVal Label As GBString, ByVal CurrencyCode As GBString, ByVal MaximumPrice As GBDouble, ByVal Rate As GBDouble, Optional ByVal GCommit As Boolean = False) As Boolean
        Return GGlobal.MBlockContract.AddNewDiscount(Me, Label, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CompanyCode, CurrencyCode, MaximumPrice, Rate, GCommit)
    End Function

    Public Function FindAllPGInvoicing(ByRef PGIs As GCollectionGCodeAndCompany) As Boolean
        Return GGlobal.MBlockContract.FindAllPGInvoicing(Me, PGIs)
    End Function

    ''' <summary>Loads the discount blocks of the main currency into DiscountDetails.</summary>
    Public Function CalculateBlock() As Boolean
        Dim Label As New GBString, MaximumPrice As New GBDouble, Rate As New GBDouble
        Dim Rows As New List(Of GDiscountDetail)
        Dim Detail As GDiscountDetail
        Dim Found As Boolean
        Dim Start As Double = 0

        DiscountDetails = New GCollectionGDiscountDetail
        Found = GGlobal.MBlockContract.FindFirstLinkDiscount(UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CompanyCode, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code, Me, Label, MaximumPrice, Rate)
        Do While Found
            Detail = New GDiscountDetail
            Detail.Label.Value = Label.Value
            Detail.CurrencyCode.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value
            If MaximumPrice.DoubleIsNull Then Detail.EndBlock.SetNull() Else Detail.EndBlock.Value = MaximumPrice.Value
            Detail.DiscountRate.Value = Rate.Value
            Rows.Add(Detail)
            Found = GGlobal.MBlockContract.FindNextLinkDiscount(Me, Label, MaximumPrice, Rate)
        Loop
        ' The open block (no maximum) comes last.
        Rows.Sort(Function(a, b) If(a.EndBlock.DoubleIsNull, Double.MaxValue, a.EndBlock.Value).CompareTo(If(b.EndBlock.DoubleIsNull, Double.MaxValue, b.EndBlock.Value)))
        For Each Detail In Rows
            Detail.StartBlock.Value = Start
            If Not Detail.EndBlock.DoubleIsNull Then Start = Detail.EndBlock.Value
            DiscountDetails.Add(Detail)
        Next
        Return True
    End Function

    ''' <summary>
    ''' The discount on Amount of turnover coming after TurnOverBefore: one detail per block the
    ''' span crosses, with the part of Amount inside it and the discount that part earns.
    ''' </summary>
    Public Function GiveDiscountRate(ByVal TurnOverBefore As GBDouble, ByVal Amount As GBDouble, ByRef Details As GCollectionGDiscountDetail) As Boolean
        Dim Low, High As Double
        For Each Block As GDiscountDetail In DiscountDetails
            Low = Math.Max(Block.StartBlock.Value, TurnOverBefore.Value)
            High = TurnOverBefore.Value + Amount.Value
            If Not Block.EndBlock.DoubleIsNull Then High = Math.Min(High, Block.EndBlock.Value)
            If High > Low Then Details.Add(NewDetail(Block, High - Low))
        Next
        Return True
    End Function

    ''' <summary>
    ''' The discount on the tax base TaxAmount at the rate of the block the whole turnover
    ''' TurnOver reaches, on the share of TaxAmount made since the last discount invoice
    ''' (TurnOverSinceLimit of TurnOver).
    ''' </summary>
    Public Function giveDiscountForEachTaxAmount(ByVal TurnOver As GBDouble, ByVal TurnOverSinceLimit As Double, ByVal TaxAmount As GBDouble, ByRef Details As GCollectionGDiscountDetail) As Boolean
        If TurnOver.Value <= 0 Then Return True
        For Each Block As GDiscountDetail In DiscountDetails
            If TurnOver.Value > Block.StartBlock.Value And (Block.EndBlock.DoubleIsNull OrElse TurnOver.Value <= Block.EndBlock.Value) Then
                Details.Add(NewDetail(Block, TaxAmount.Value * TurnOverSinceLimit / TurnOver.Value))
                Exit For
            End If
        Next
        Return True
    End Function

    Private Function NewDetail(ByVal Block As GDiscountDetail, ByVal TurnOver As Double) As GDiscountDetail
        NewDetail = New GDiscountDetail
        NewDetail.Label.Value = Block.Label.Value
        NewDetail.StartBlock.Value = Block.StartBlock.Value
        NewDetail.EndBlock.Value = Block.EndBlock.Value
        NewDetail.DiscountRate.Value = Block.DiscountRate.Value
        NewDetail.TurnOver.Value = TurnOver
        NewDetail.DiscountAmount.Value = TurnOver * Block.DiscountRate.Value * 0.01
    End Function

    ''' <summary>Opens the contract's window in the host's main form (see mdiContract.ShowMe).</summary>
    Public Sub ShowContract(ByVal frmMain As System.Windows.Forms.Form, ByVal frmList As System.Windows.Forms.Form, ByVal Cashier As GData.GCashier, ByVal CreateFrom As Boolean, ByVal Company As GData.GCompany)
        Dim frm As New mdiContract
        frm.ShowMe(Me, frmMain, frmList, Cashier, CreateFrom, Company)
    End Sub

End Class

''' <summary>
''' A discount block of a contract: turnover from StartBlock to EndBlock (null: no end) earns
''' DiscountRate percent; TurnOver and DiscountAmount are what a computation put in it.
''' </summary>
Public Class GDiscountDetail
    Public Label As New GBString
    Public StartBlock As New GBDouble
    Public EndBlock As New GBDouble
    Public DiscountRate As New GBDouble
    Public TurnOver As New GBDouble
    Public DiscountAmount As New GBDouble
    ''' <summary>The currency of the block's amounts (the main currency's: CalculateBlock reads its blocks).</summary>
    Public CurrencyCode As New GBString
End Class

Public Class GCollectionGDiscountDetail
    Inherits GGenericCollection(Of GDiscountDetail)
End Class
