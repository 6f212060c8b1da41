' Holds the stock module's typed collection wrappers and two entity classes that hand their
' persistence to module functions. GCollectionGReportCriteria and GCollectionGStock each wrap a
' Visual Basic Collection and expose it through ICollection, IEnumerable and default Item
' properties. Because of that wrapping, keys are strings and positions start at 1. GConfig and
' GContingent keep their fields as GBString objects and forward add, update, delete and find
' calls, with a Commit flag, to MConfig and MContingent. GContingent also books and reads capacity
' flows through MCapacity, and checks for a duplicate contingent before inserting.
#Region "Imports"

Imports System.Reflection
Imports GBasic
#End Region

''' <summary>
''' Typed wrapper over a Visual Basic Collection of GReportCriteria. Every member forwards to the
''' inner collection, so ordering, 1-based positions and key rules are those of Collection.
''' </summary>
Public Class GCollectionGReportCriteria
    Implements System.Collections.IEnumerable
    Implements System.Collections.ICollection
    ''' <summary>
    ''' Backing store for every member. Replacing it through the Collection property changes what
    ''' all other members read and write.
    ''' </summary>
    Private coll As New Collection

    ''' <summary>
    ''' Hands out the live inner collection, not a copy, so items added or removed through the
    ''' returned object show up in this wrapper too.
    ''' </summary>
    Public Property Collection() As Collection
        Get
            Collection = coll
        End Get
        Set(ByVal NewValue As Collection)
            coll = NewValue
        End Set
    End Property

    ''' <summary>
    ''' Key is optional. A key already in the collection makes Collection.Add throw, and Before or
    ''' After place the item relative to an existing index or key.
    ''' </summary>
    Public Sub Add(ByVal Value As GReportCriteria, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        coll.Add(Value, Key, Before, After)
    End Sub

    ''' <summary>
    ''' Throws when the key is absent; call ExistItem first when the key may be missing.
    ''' </summary>
    Public Sub Remove(ByVal Key As String)
        coll.Remove(Key)
    End Sub

    ''' <summary>
    ''' Index is 1-based, like Item(Index), so 0 or a value above Count throws.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)

        coll.Remove(Index)

    End Sub

    ''' <summary>
    ''' Read straight from the inner collection, so it reflects changes made through the Collection
    ''' property as well.
    ''' </summary>
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Count = coll.Count
        End Get
    End Property


    ''' <summary>
    ''' Yields the stored Object values in collection order; callers cast each one to
    ''' GReportCriteria.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = coll.GetEnumerator
    End Function

    ''' <summary>
    ''' Goes through the ICollection view of Collection; index is the start position in the
    ''' destination array, not a collection position.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        CType(coll, System.Collections.ICollection).CopyTo(array, index)
    End Sub

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            IsSynchronized = CType(coll, System.Collections.ICollection).IsSynchronized
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            SyncRoot = CType(coll, System.Collections.ICollection).SyncRoot
        End Get
    End Property

    ''' <summary>
    ''' Positions run from 1 to Count, and the stored Object is cast to GReportCriteria on return.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As GReportCriteria
        Get
            Item = coll.Item(Index)
        End Get
    End Property

    ''' <summary>
    ''' Throws when the key is absent; FindItem returns Nothing instead.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As String) As GReportCriteria
        Get
            Item = coll.Item(Key)
        End Get
    End Property


    Public Function Contains(ByVal value As GReportCriteria) As Boolean
        'La méthode Contains vérifié dans liste
        Contains = CType(coll, System.Collections.IList).Contains(value)
    End Function

    ''' <summary>
    ''' IList.IndexOf is 0-based and gives -1 for a missing value, so adding 1 yields a position
    ''' usable with Item(Index) and 0 for not found. For example, the third item in order gives 2 +
    ''' 1 = 3.
    ''' </summary>
    Public Function IndexOf(ByVal value As GReportCriteria) As Integer
        'La méthode vérifé dans lite
        IndexOf = CType(coll, System.Collections.IList).IndexOf(value) + 1
    End Function

    ''' <summary>
    ''' Catches the exception Collection raises for an unknown key and returns Nothing instead.
    ''' </summary>
    Public Function FindItem(ByVal key As String) As GReportCriteria
        Try
            FindItem = coll.Item(key)
        Catch
            FindItem = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Probes by reading the item and treats any exception as absence, so True means the key lookup
    ''' succeeded.
    ''' </summary>
    Public Function ExistItem(ByVal key As String) As Boolean
        Try
            Dim temp As Object = coll.Item(key)
            ExistItem = True
        Catch
            ExistItem = False
        End Try
        Exit Function
    End Function
End Class

''' <summary>
''' Same wrapper as GCollectionGReportCriteria, typed for GStock items. Positions are 1-based, and
''' key lookups throw on a missing key except through FindItem and ExistItem.
''' </summary>
Public Class GCollectionGStock
    Implements System.Collections.IEnumerable
    Implements System.Collections.ICollection
    ''' <summary>
    ''' Backing store shared by every member below and swappable through the Collection property.
    ''' </summary>
    Private coll As New Collection

    Public Property Collection() As Collection
        Get
            Collection = coll
        End Get
        Set(ByVal NewValue As Collection)
            coll = NewValue
        End Set
    End Property

    ''' <summary>
    ''' A duplicate key makes Collection.Add throw; omit Key to store the item by position only.
    ''' </summary>
    Public Sub Add(ByVal Value As GStock, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        coll.Add(Value, Key, Before, After)
    End Sub

    Public Sub Remove(ByVal Key As String)
        coll.Remove(Key)
    End Sub

    ''' <summary>
    ''' Index is 1-based; a position out of range throws.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)

        coll.Remove(Index)

    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Count = coll.Count
        End Get
    End Property


    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = coll.GetEnumerator
    End Function

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        CType(coll, System.Collections.ICollection).CopyTo(array, index)
    End Sub

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            IsSynchronized = CType(coll, System.Collections.ICollection).IsSynchronized
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            SyncRoot = CType(coll, System.Collections.ICollection).SyncRoot
        End Get
    End Property

    ''' <summary>
    ''' Positions run from 1 to Count; the stored Object is cast to GStock.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As GStock
        Get
            Item = coll.Item(Index)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As GStock
        Get
            Item = coll.Item(Key)
        End Get
    End Property


    Public Function Contains(ByVal value As GStock) As Boolean
        'La méthode Contains vérifié dans liste
        Contains = CType(coll, System.Collections.IList).Contains(value)
    End Function

    ''' <summary>
    ''' Converts the 0-based IList result to a 1-based position, so a missing value yields 0.
    ''' </summary>
    Public Function IndexOf(ByVal value As GStock) As Integer
        'La méthode vérifé dans lite
        IndexOf = CType(coll, System.Collections.IList).IndexOf(value) + 1
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown key instead of letting Collection throw.
    ''' </summary>
    Public Function FindItem(ByVal key As String) As GStock
        Try
            FindItem = coll.Item(key)
        Catch
            FindItem = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Any exception from the lookup counts as the key being absent.
    ''' </summary>
    Public Function ExistItem(ByVal key As String) As Boolean
        Try
            Dim temp As Object = coll.Item(key)
            ExistItem = True
        Catch
            ExistItem = False
        End Try
        Exit Function
    End Function
End Class

''' <summary>
''' Configuration record of a company code plus a flow reason list reference held as a company/code
''' pair. Saving and loading are handed to MConfig.
''' </summary>
Public Class GConfig
    Private mvarCompanyCode As New GBString
    Private mvarFlowReasonListCompanyCode As New GBString
    Private mvarFlowReasonListCode As New GBString

    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCompanyCode = Value
        End Set
    End Property
    Public Property FlowReasonListCompanyCode() As GBString
        Get
            FlowReasonListCompanyCode = mvarFlowReasonListCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarFlowReasonListCompanyCode = Value
        End Set
    End Property
    Public Property FlowReasonListCode() As GBString
        Get
            FlowReasonListCode = mvarFlowReasonListCode
        End Get
        Set(ByVal Value As GBString)
            mvarFlowReasonListCode = Value
        End Set
    End Property
    ''' <summary>
    ''' GCommit is handed unchanged to MConfig along with this object; the Boolean result is
    ''' whatever MConfig reports.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean

        AddNew = MConfig.AddNew(Me, GCommit)

    End Function

    Public Function Delete(ByVal GCommit As Boolean) As Boolean

        Delete = MConfig.Delete(Me, GCommit)

    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean

        Update = MConfig.Update(Me, GCommit)

    End Function

    ''' <summary>
    ''' Passes the company code and this instance to MConfig.Find; the Boolean result comes from
    ''' MConfig.
    ''' </summary>
    Public Function Find(ByVal CompanyCode As GBString) As Boolean
        Find = MConfig.Find(CompanyCode, Me)
    End Function


End Class

''' <summary>
''' Contingent row keyed by CompanyCode and Code, with a Quantity and optional B2B, price category,
''' group and calendar references stored as company/code pairs. Inserts are refused when MContingent
''' finds a row with the same combination, and dated capacity flows against it go through MCapacity.
''' </summary>
Public Class GContingent
    Private mvarCompanyCode As New GBString
    Private mvarCode As New GBString
    Private mvarLabel As New GBString
    Private mvarPriceCategoryCompanyCode As New GBString
    Private mvarPriceCategoryCode As New GBString
    Private mvarB2BCompanyCode As New GBString
    Private mvarB2BCode As New GBString
    Private mvarGroupCompanyCode As New GBString
    Private mvarGroupCode As New GBString
    Private mvarGroupType As New GBString
    Private mvarCalendarCompanyCode As New GBString
    Private mvarCalendarCode As New GBString
    ''' <summary>
    ''' Not a GBString, so it starts at the enum's zero value; InitContingent also sets 0 when the
    ''' column is null.
    ''' </summary>
    Private mvarCalendarType As GData.GDeclaration.ECalendarType
    Private mvarPeriodTypeCode As New GBString
    ''' <summary>
    ''' Total amount; GetFree subtracts from it what MCapacity reports for a date.
    ''' </summary>
    Private mvarQuantity As Integer
    Private Enum EContingent
        EDuplicate

    End Enum

    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCompanyCode = Value
        End Set
    End Property
    Public Property Code() As GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBString)
            mvarCode = Value
        End Set
    End Property
    Public Property Label() As GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBString)
            mvarLabel = Value
        End Set
    End Property
    Public Property PriceCategoryCompanyCode() As GBString
        Get
            PriceCategoryCompanyCode = mvarPriceCategoryCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarPriceCategoryCompanyCode = Value
        End Set
    End Property
    Public Property PriceCategoryCode() As GBString
        Get
            PriceCategoryCode = mvarPriceCategoryCode
        End Get
        Set(ByVal Value As GBString)
            mvarPriceCategoryCode = Value
        End Set
    End Property
    Public Property B2BCompanyCode() As GBString
        Get
            B2BCompanyCode = mvarB2BCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarB2BCompanyCode = Value
        End Set
    End Property
    Public Property B2BCode() As GBString
        Get
            B2BCode = mvarB2BCode
        End Get
        Set(ByVal Value As GBString)
            mvarB2BCode = Value
        End Set
    End Property
    Public Property GroupCompanyCode() As GBString
        Get
            GroupCompanyCode = mvarGroupCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarGroupCompanyCode = Value
        End Set
    End Property
    Public Property GroupCode() As GBString
        Get
            GroupCode = mvarGroupCode
        End Get
        Set(ByVal Value As GBString)
            mvarGroupCode = Value
        End Set
    End Property
    Public Property GroupType() As GBString
        Get
            GroupType = mvarGroupType
        End Get
        Set(ByVal Value As GBString)
            mvarGroupType = Value
        End Set
    End Property
    Public Property CalendarCompanyCode() As GBString
        Get
            CalendarCompanyCode = mvarCalendarCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCalendarCompanyCode = Value
        End Set
    End Property
    Public Property CalendarCode() As GBString
        Get
            CalendarCode = mvarCalendarCode
        End Get
        Set(ByVal Value As GBString)
            mvarCalendarCode = Value
        End Set
    End Property
    Public Property CalendarType() As GData.GDeclaration.ECalendarType
        Get
            CalendarType = mvarCalendarType
        End Get
        Set(ByVal Value As GData.GDeclaration.ECalendarType)
            mvarCalendarType = Value
        End Set
    End Property
    Public Property PeriodTypeCode() As GBString
        Get
            PeriodTypeCode = mvarPeriodTypeCode
        End Get
        Set(ByVal Value As GBString)
            mvarPeriodTypeCode = Value
        End Set
    End Property
    Public Property Quantity() As Integer
        Get
            Quantity = mvarQuantity
        End Get
        Set(ByVal Value As Integer)
            mvarQuantity = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs ValidateAddNew first, so a duplicate combination returns False with an error recorded
    ''' and no insert attempted. Update and Delete skip this check.
    ''' </summary>
    Public Function AddNew(ByVal Commit As Boolean) As Boolean
        If ValidateAddNew() Then
            AddNew = MContingent.AddContingent(Me, Commit)
        Else
            AddNew = False
        End If
    End Function

    Public Function Update(ByVal Commit As Boolean) As Boolean
        Update = MContingent.UpdateContingent(Me, Commit)
    End Function

    Public Function Delete(ByVal Commit As Boolean) As Boolean
        Delete = MContingent.DeleteContingent(Me, Commit)
    End Function

    Public Function Find(ByVal companycode As GBString, ByVal code As GBString) As Boolean
        Find = MContingent.FindContingent(companycode, code, Me)
    End Function
    ''' <summary>
    ''' Remaining amount for a date. For example, Quantity 100 with MCapacity.GetQuantity returning
    ''' 30 gives 70, and the result goes negative when the reported amount exceeds Quantity.
    ''' </summary>
    Public Function GetFree(ByVal StartDate As Date) As Integer
        GetFree = Me.Quantity - MCapacity.GetQuantity(Me, StartDate)
    End Function
    ''' <summary>
    ''' Builds a GCapacity flow for this contingent on StartDate and stores it with
    ''' MCapacity.AddCapacity. The user, cash desk and cash desk model each supply the company/code
    ''' pair for the insert stamp fields.
    ''' </summary>
    Public Function AddFlow(ByVal StartDate As Date, ByVal quantity As Integer, ByVal User As GCodeAndCompany, ByVal CashDesk As GCodeAndCompany, ByVal CashDeskModel As GCodeAndCompany, ByVal Commit As Boolean) As Boolean
        Dim flow As New GCapacity
        flow.InsertCompanyCode.Value = User.CompanyCode
        flow.InsertUserCode.Value = User.Code
        ' CompanyCode and ContingentCompanyCode both take this contingent's company, so a flow
        ' always belongs to the contingent's company.
        flow.CompanyCode.Value = Me.CompanyCode.Value
        flow.ContingentCode.Value = Me.Code.Value
        flow.ContingentCompanyCode.Value = Me.CompanyCode.Value
        flow.FlowDate.Value = StartDate
        flow.InsertCashDeskCode.Value = CashDesk.Code
        flow.InsertCashDeskCompanyCode.Value = CashDesk.CompanyCode
        flow.InsertCashDeskModelCode.Value = CashDeskModel.Code
        flow.InsertCashDeskModelCompanyCode.Value = CashDeskModel.CompanyCode
        flow.Quantity = quantity
        ' InternalRef comes from the global GB object at call time, not from the contingent.
        flow.InternalRef = GGlobal.GBasicGBGlobal_definst.GB.InternalRef
        AddFlow = MCapacity.AddCapacity(flow, Commit)
    End Function
    ''' <summary>
    ''' Returns MCapacity's data for this contingent as a map keyed by Date.
    ''' </summary>
    Public Function GetAllCapacities() As Dictionary(Of Date, Integer)
        GetAllCapacities = MCapacity.GetAllCapacities(Me)
    End Function
    Public Function DeleteAllCapacities(ByVal Commit As Boolean) As Boolean
        DeleteAllCapacities = MCapacity.DeleteAllCapacity(Me, Commit)
    End Function
    ''' <summary>
    ''' Same as the overload above, but also hands MaxDate to MCapacity.DeleteAllCapacity.
    ''' </summary>
    Public Function DeleteAllCapacities(ByVal MaxDate As GBDate, ByVal Commit As Boolean) As Boolean
        DeleteAllCapacities = MCapacity.DeleteAllCapacity(Me, MaxDate, Commit)
    End Function
    ''' <summary>
    ''' Removes the flow for one date through MCapacity.DeleteCapacity, with the usual Commit flag.
    ''' </summary>
    Public Function DeleteFlow(flowdate As GBDate, ByVal Commit As Boolean) As Boolean
        DeleteFlow = MCapacity.DeleteCapacity(Me, flowdate, Commit)
    End Function
    ''' <summary>
    ''' Duplicate check used by AddNew. When ExistContingent finds a matching row, it records an
    ''' error on the global GB object and returns False. The error carries a label of GroupCode plus
    ''' B2BCode and PriceCategoryCode when set, for example G1 B2 P3, or just G1.
    ''' </summary>
    Public Function ValidateAddNew() As Boolean
        Dim libelle As String
        If MContingent.ExistContingent(Me) Then
            libelle = Me.GroupCode.Value
            If String.IsNullOrEmpty(Me.B2BCode.Value) = False Then libelle += " " + Me.B2BCode.Value
            If String.IsNullOrEmpty(Me.PriceCategoryCode.Value) = False Then libelle += " " + Me.PriceCategoryCode.Value
            ' The source class and method names come from reflection, so renaming this method
            ' changes the name recorded with the error.
            GGlobal.GBasicGBGlobal_definst.GB.Error.InitWithString(GGlobal.MMessage.FindMessage(10, 0), GBasic.GDeclaration.EErrorLevel.EError, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name, libelle, "", 0, "")
            Return False
        Else
            Return True
        End If
    End Function
End Class
