' Builds an article list report. Make selects one company's articles from the Article table,
' joining tmpGroupTicket when needed and filtering by up to eight criteria collections, and writes
' one GRArticleBook record per row with up to two grouping keys and their labels. MakeColLabel
' loads the code-to-label collections that FindLabel reads while Make builds each record. Header
' and Edit fill the formula slots of the shared GReportDoc held in CR, choose the title and the
' report file from configuration, and hand the report to CR through an Access DSN named
' REPARTICLE. Header calls CR.Reset and fills slots 0 to 23, while Edit fills slots 24 to 32
' without resetting, so Header has to run before Edit for both sets to stay in CR.
Imports GBasic
Imports GData
Imports GUI
Imports System.Windows.Forms
Imports System.IO
''' <summary>
''' An instance keeps state between calls: Col2 and Col4 are replaced by each Make call, and CR
''' carries formulas from Header into Edit.
''' </summary>
Public Class GReportArticleBook
    ''' <summary>
    ''' Member names mirror formula names set in Header and Edit, such as EFRHNow for FRHNow and
    ''' EFGHCode for FGHCode, but those methods address formula slots by literal indexes rather than
    ''' by these values.
    ''' </summary>
    Private Enum EReportArticleBook
        ETDetail = 0
        EFRHNow = 2
        EFGHCode = 3
        EFGHLabel = 4
        EFGHTicketCode = 5
        EFGHMarque = 6
        EFGHModel = 7
        EFGHSite = 8
        EFGHStatus = 9
        EFGHStorageDate = 10
        EFGHNb = 11
        EFGHPrice = 12
        EFTotal = 13
        EFGHSize = 14
        EFRFGeneral = 15
        ETType = 16
        ETStatus = 17
        ETModel = 18
        ETMarque = 19
        ETSize = 20
        ETSite = 21
        ETSupplier = 22
        ETType2 = 23
        ETStatus2 = 24
        ETModel2 = 25
        ETMarque2 = 26
        ETSize2 = 27
        ETSite2 = 28
        ETSupplier2 = 29
        EFRHType = 30
        EFRHStatus = 31
        EFRHModel = 32
        EFRHMarque = 33
        EFRHSize = 34
        EFRHSite = 35
        EFRHSupplier = 36
        EFRHGroup = 37
        ETGroup = 38
        ETGroup2 = 39
    End Enum

    ''' <summary>
    ''' Labels for the first grouping criterion, keyed by company code followed by item code. Make
    ''' rebuilds it on each call and reads it through FindLabel when grp1 has no label column of its
    ''' own.
    ''' </summary>
    Private Col2 As GCollectionGBString
    ''' <summary>
    ''' Same as Col2 but for the second grouping criterion, built only when nbGrp is 2.
    ''' </summary>
    Private Col4 As GCollectionGBString

    ''' <summary>
    ''' Width passed to Tabul for each restriction caption in Header, so the ": " separators of the
    ''' FRH lines start at the same column.
    ''' </summary>
    Private Const TABU As Short = 18
    ''' <summary>
    ''' Report document shared by Header and Edit. Formula slots written by one call persist until
    ''' Header calls Reset again.
    ''' </summary>
    Private CR As New GUI.GReportDoc
    ' Main Function
    Public Function Make(ByVal Company As GBasic.GBString, ByVal grp1 As GDeclaration.EReportCriteria, ByVal grp2 As GDeclaration.EReportCriteria, ByVal nbGrp As Short, ByVal Types As GCollectionGRModelCriteria, ByVal Status As GCollectionGRModelCriteria, ByVal Models As GCollectionGRModelCriteria, ByVal Marques As GCollectionGRModelCriteria, ByVal Sizes As GCollectionGRModelCriteria, ByVal Sites As GCollectionGRModelCriteria, ByVal Suppliers As GCollectionGRModelCriteria, ByVal Groups As GCollectionGRModelCriteria) As Boolean
        ' Make takes grp1 always and grp2 only when nbGrp is 2. Any criteria collection may be
        ' Nothing or empty, and then adds no condition. It returns False if the query, a label
        ' load or any AddNew fails, and True otherwise, including when no article matches.
        Dim cpt As Short
        ' Tracks whether an "AND (" bracket of ORed equality items is open. It is shared by every
        ' criteria loop, and each loop closes its bracket before the next loop starts, so it is
        ' False between loops.
        Dim OneMoreCriteria As Boolean
        Dim Query As String
        Dim Result As GBasic.GMDBResultSet = Nothing
        ' One record object is reused for every row: each field below is overwritten before
        ' AddNew, and Col3/Col4 are left untouched when nbGrp is not 2.
        Dim rarticlebook As New GRArticleBook
        Dim tmp As New GBasic.GBString
        Dim tmp2 As New GBDouble
        Dim res As Boolean
        '---------------------------------------------------------------------------
        res = MRArticleBook.DeleteAllRArticleBook(True)

        ' These are the columns read back for every row in the loop below.
        Query = "SELECT A.Code, A.Label, A.StatusCode, A.TicketCode, A.Price, A.ModelCode"
        Query += ", A.MarqueCode, A.SiteCode, A.Size, A.SoleLength, A.StorageDate"
        ' Marque, Model, Site, Size and Status groupings read columns already selected above. Only
        ' Supplier, Type and Group need extra columns, the last two from the tmpGT join.
        Select Case grp1
            Case EReportCriteria.ERCSupplier
                Query += ", A.SupplierCode"
            Case EReportCriteria.ERCType
                Query += ", tmpGT.Ticket_Label as TypeLabel"
            Case EReportCriteria.ERCGroup
                Query += ", tmpGT.Group_Code as GroupCode"
                Query += ", tmpGT.TGroup_Label as GroupLabel"
        End Select
        ' The second grouping adds its columns only when nbGrp is 2; if both groupings are the
        ' same, the column appears twice in the list.
        If nbGrp = 2 Then
            Select Case grp2
                Case EReportCriteria.ERCSupplier
                    Query += ", A.SupplierCode"
                Case EReportCriteria.ERCType
                    Query += ", tmpGT.Ticket_Label as TypeLabel"
                Case EReportCriteria.ERCGroup
                    Query += ", tmpGT.Group_Code as GroupCode"
                    Query += ", tmpGT.TGroup_Label as GroupLabel"
            End Select
        End If
        Query += " FROM Article as A"
        ' The tmpGroupTicket join is needed when either grouping is Type or Group, or when a Types
        ' or Groups collection is passed, even an empty one, because their filters use tmpGT
        ' columns. grp2 is tested here whatever nbGrp is.
        If grp1 = EReportCriteria.ERCType Or grp2 = EReportCriteria.ERCType _
            Or grp1 = EReportCriteria.ERCGroup Or grp2 = EReportCriteria.ERCGroup _
             Or Not (Types Is Nothing) Or Not (Groups Is Nothing) Then
            Query += ", tmpGroupTicket as tmpGT"
        End If
        ' Company.VBtoSQLEgal supplies the comparison text appended to the column name, and every
        ' other clause is ANDed after this one.
        Query += " WHERE A.CompanyCode" & Company.VBtoSQLEgal
        If grp1 = EReportCriteria.ERCType Or grp2 = EReportCriteria.ERCType _
            Or grp1 = EReportCriteria.ERCGroup Or grp2 = EReportCriteria.ERCGroup _
            Or Not (Types Is Nothing) Or Not (Groups Is Nothing) Then
            ' Uses the same condition as the FROM clause so the join is constrained whenever tmpGT
            ' is listed. Rows match on ticket code, ticket min unit and company together.
            Query += " AND tmpGT.Ticket_Code=A.TicketCode"
            Query += " AND tmpGT.Ticket_MinUnit=A.TicketMinUnit"
            Query += " AND tmpGT.CompanyCode=A.CompanyCode"
        End If
        '-- Loop on Types -------------------------------------------------------------------
        If Not Types Is Nothing Then
            If Types.Count > 0 Then
                ' Items are read with 1-based indexes up to Count, converted to Short.
                cpt = CShort(Types.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Types.Item(i).Value.Value
                    ' Each criterion value passes through TranslateLikeCriteria before it reaches
                    ' CreateSQLLimitation.
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Types.Item(i).Egality.Value Then
                        ' Equality items are ORed together inside one bracket that opens at the
                        ' first equality item. An inequality item closes that bracket and is ANDed on its own. For
                        ' example, items =A, =B, <>C give AND ( =A OR =B ) AND <>C.
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        ' The first argument of CreateSQLLimitation is the item's Egality flag:
                        ' True here for the ORed items, False in the branch below for the ANDed
                        ' ones.
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " tmpGT.Ticket_Code ", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "tmpGT.Ticket_Code", tmp.Value, False)
                    End If
                Next i
                ' Closes a bracket left open by trailing equality items, so the next criterion's
                ' first equality item opens a fresh "AND (" instead of being ORed into this one.
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If
        '-- Loop on Status-------------------------------------------------------------------
        If Not Status Is Nothing Then
            ' Worked example: Status items <>A, =B, =C give AND <>A AND ( =B OR =C ), while =A,
            ' <>B, =C give AND ( =A ) AND <>B AND ( =C ).
            If Status.Count > 0 Then
                cpt = CShort(Status.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Status.Item(i).Value.Value
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Status.Item(i).Egality.Value Then
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " A.StatusCode ", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "A.StatusCode", tmp.Value, False)
                    End If
                Next i
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If
        '-- Loop on Models-------------------------------------------------------------------
        If Not Models Is Nothing Then
            If Models.Count > 0 Then
                cpt = CShort(Models.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Models.Item(i).Value.Value
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Models.Item(i).Egality.Value Then
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " A.ModelCode ", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "A.ModelCode", tmp.Value, False)
                    End If
                Next i
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If
        '-- Loop on Marques-------------------------------------------------------------------
        If Not Marques Is Nothing Then
            If Marques.Count > 0 Then
                cpt = CShort(Marques.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Marques.Item(i).Value.Value
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Marques.Item(i).Egality.Value Then
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " A.MarqueCode ", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "A.MarqueCode", tmp.Value, False)
                    End If
                Next i
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If
        '-- Loop on Sizes-------------------------------------------------------------------
        If Not Sizes Is Nothing Then
            ' Sizes are compared on A.Size as entered; the six-digit padding applied to grouping
            ' keys later does not affect this filter.
            If Sizes.Count > 0 Then
                cpt = CShort(Sizes.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Sizes.Item(i).Value.Value
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Sizes.Item(i).Egality.Value Then
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "A.Size", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "A.Size", tmp.Value, False)
                    End If
                Next i
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If
        '-- Loop on Sites-------------------------------------------------------------------
        If Not Sites Is Nothing Then
            If Sites.Count > 0 Then
                cpt = CShort(Sites.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Sites.Item(i).Value.Value
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Sites.Item(i).Egality.Value Then
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "A.SiteCode", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "A.SiteCode", tmp.Value, False)
                    End If
                Next i
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If
        '-- Loop on Suppliers-------------------------------------------------------------------
        If Not Suppliers Is Nothing Then
            ' The filter uses A.SupplierCode even when that column is not in the select list,
            ' because a WHERE clause may reference any column of Article.
            If Suppliers.Count > 0 Then
                cpt = CShort(Suppliers.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Suppliers.Item(i).Value.Value
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Suppliers.Item(i).Egality.Value Then
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "A.SupplierCode", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "A.SupplierCode", tmp.Value, False)
                    End If
                Next i
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If
        '-- Loop on Groups -------------------------------------------------------------------
        If Not Groups Is Nothing Then
            ' The tmpGT join is present here because the FROM and WHERE tests above include Groups
            ' not being Nothing.
            If Groups.Count > 0 Then
                cpt = CShort(Groups.Count)
                For i As Short = 1 To cpt
                    tmp.Value = Groups.Item(i).Value.Value
                    tmp.Value = tmp.TranslateLikeCriteria(False)
                    If Groups.Item(i).Egality.Value Then
                        If Not OneMoreCriteria Then
                            Query += " AND ( "
                        Else
                            Query += " OR "
                        End If
                        OneMoreCriteria = True
                        Query += GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "tmpGT.Group_Code", tmp.Value, False)
                    Else
                        If OneMoreCriteria Then
                            OneMoreCriteria = False
                            Query += ") "
                        End If
                        Query += " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "tmpGT.Group_Code", tmp.Value, False)
                    End If
                Next i
                If OneMoreCriteria Then
                    OneMoreCriteria = False
                    Query += ") "
                End If
            End If
        End If

        ' On failure no label collection is built, the record loop is skipped and Make returns
        ' False.
        res = GGlobal.MDB.ExecuteQueryWithResultNoNbr(Query, Result)

        If res Then
            Col2 = New GCollectionGBString
            ' MakeColLabel returns True without loading anything for Size, Type and Group, because
            ' those labels come from the row itself.
            res = MakeColLabel(Col2, Company, grp1)
        End If
        ' Col4 is left from the previous Make call when nbGrp is not 2; it is only read when nbGrp
        ' is 2.
        If res And nbGrp = 2 Then
            Col4 = New GCollectionGBString
            res = MakeColLabel(Col4, Company, grp2)
        End If

        ' Records are written only when the query and every label load succeeded.
        If res Then
            While Not Result.EOF
                rarticlebook.Article.Code.SQLToVB(Result.rdoColumns("Code").Value)
                rarticlebook.Article.Label.SQLToVB(Result.rdoColumns("Label").Value)
                rarticlebook.Article.TicketCode.SQLToVB(Result.rdoColumns("TicketCode").Value)
                rarticlebook.Article.StatusCode.SQLToVB(Result.rdoColumns("StatusCode").Value)
                rarticlebook.Article.MarqueCode.SQLToVB(Result.rdoColumns("MarqueCode").Value)
                rarticlebook.Article.ModelCode.SQLToVB(Result.rdoColumns("ModelCode").Value)
                rarticlebook.Article.SiteCode.SQLToVB(Result.rdoColumns("SiteCode").Value)
                rarticlebook.Article.Size.SQLToVB(Result.rdoColumns("Size").Value)
                rarticlebook.Article.Price.SQLToVB(Result.rdoColumns("Price").Value)
                rarticlebook.Article.StorageDate.SQLToVB(Result.rdoColumns("StorageDate").Value)

                ' Col1 holds the first grouping key. Type uses the article's TicketCode, while the
                ' Type filter above compares tmpGT.Ticket_Code, the column the join equates with
                ' it.
                Select Case grp1
                    Case EReportCriteria.ERCMarque
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("MarqueCode").Value)
                    Case EReportCriteria.ERCModel
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("ModelCode").Value)
                    Case EReportCriteria.ERCSite
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("SiteCode").Value)
                    Case EReportCriteria.ERCSize
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("Size").Value)
                        ' Non-empty sizes are left-padded to six characters so the keys have equal
                        ' width: "42" becomes "000042". A value longer than six characters keeps
                        ' only its last six, and an empty size stays empty.
                        If rarticlebook.Col1.Value <> "" Then
                            rarticlebook.Col1.Value = Right("000000" & rarticlebook.Col1.Value, 6)
                        End If
                    Case EReportCriteria.ERCStatus
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("StatusCode").Value)
                    Case EReportCriteria.ERCSupplier
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("SupplierCode").Value)
                    Case EReportCriteria.ERCType
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("TicketCode").Value)
                    Case EReportCriteria.ERCGroup
                        rarticlebook.Col1.SQLToVB(Result.rdoColumns("GroupCode").Value)
                End Select
                ' Col2 holds the displayed label. For Size it is the raw size without the padding
                ' applied to Col1.
                Select Case grp1
                    Case EReportCriteria.ERCSize
                        rarticlebook.Col2.SQLToVB(Result.rdoColumns("Size").Value)
                    Case EReportCriteria.ERCType
                        rarticlebook.Col2.SQLToVB(Result.rdoColumns("TypeLabel").Value)
                    Case EReportCriteria.ERCGroup
                        rarticlebook.Col2.SQLToVB(Result.rdoColumns("GroupLabel").Value)
                    Case Else
                        ' The lookup key concatenates Company.Value and the code, matching the
                        ' trimmed CompanyCode & Code keys built in MakeColLabel. For example,
                        ' company "01" with code "X7" looks up "01X7", and an untrimmed company
                        ' value would not match.
                        tmp.Value = Company.Value & rarticlebook.Col1.Value
                        rarticlebook.Col2.Value = FindLabel(Col2, tmp.Value)
                End Select

                ' Col3 and Col4 follow the same rules for grp2 that Col1 and Col2 follow for grp1.
                If nbGrp = 2 Then
                    Select Case grp2
                        Case EReportCriteria.ERCMarque
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("MarqueCode").Value)
                        Case EReportCriteria.ERCModel
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("ModelCode").Value)
                        Case EReportCriteria.ERCSite
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("SiteCode").Value)
                        Case EReportCriteria.ERCSize
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("Size").Value)
                            ' Same six-character left padding as Col1, so size keys have the same
                            ' width in either grouping.
                            If rarticlebook.Col3.Value <> "" Then
                                rarticlebook.Col3.Value = Right("000000" & rarticlebook.Col3.Value, 6)
                            End If
                        Case EReportCriteria.ERCStatus
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("StatusCode").Value)
                        Case EReportCriteria.ERCSupplier
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("SupplierCode").Value)
                        Case EReportCriteria.ERCType
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("TicketCode").Value)
                        Case EReportCriteria.ERCGroup
                            rarticlebook.Col3.SQLToVB(Result.rdoColumns("GroupCode").Value)
                    End Select
                    Select Case grp2
                        Case EReportCriteria.ERCSize
                            rarticlebook.Col4.SQLToVB(Result.rdoColumns("Size").Value)
                        Case EReportCriteria.ERCType
                            rarticlebook.Col4.SQLToVB(Result.rdoColumns("TypeLabel").Value)
                        Case EReportCriteria.ERCGroup
                            rarticlebook.Col4.SQLToVB(Result.rdoColumns("GroupLabel").Value)
                        Case Else
                            ' Looks up the label in Col4, which MakeColLabel loaded for grp2.
                            tmp.Value = Company.Value & rarticlebook.Col3.Value
                            rarticlebook.Col4.Value = FindLabel(Col4, tmp.Value)
                    End Select
                End If

                ' A failed insert ends Make at once with False; rows already added stay in place
                ' and the result set is not advanced further.
                res = rarticlebook.AddNew(True)
                If Not res Then
                    Return False
                End If
                ' Advancing before the next iteration is what lets the EOF test end the loop.
                Result.MoveNext()
            End While
        End If
        ' Reaches here with True after all rows are added, or with False from the query or a label
        ' load.
        Return res
    End Function
    Public Function Header(ByVal Company As GData.GCompany, ByVal detail As Boolean, ByVal STypes As String, ByVal SStatus As String, ByVal SModels As String, ByVal SMarques As String, ByVal SSizes As String, ByVal SSites As String, ByVal SSuppliers As String, ByVal SGroups As String) As Boolean
        Dim Tmp As String

        CR.Reset()
        ' FRHNow is message (1,2) followed by a space and the current date and time as Now
        ' converts to text.
        CR.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 2)) & " " & Now & "'"
        CR.FFormulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright) & "'"
        CR.FFormulas(2) = "FRHCompany='" & GBasicGBGlobal_definst.GB.VBtoCR(Company.Name.Value) & " (" & Company.Code.Value & ")'"
        ' Header writes FFormat from CFormat.Value here, and Edit writes FFormat again in slot 24
        ' from CFormat.VBtoCR.
        CR.FFormulas(3) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"

        ' When WithBlank is set, the blank goes between the symbol and the amount: with
        ' SymbolFirst the text becomes "EUR ", otherwise " EUR". Edit repeats this for slot 26.
        Tmp = GBasicGBGlobal_definst.GB.VBtoCR(GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.Value)
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                Tmp = Tmp & " "
            Else
                Tmp = " " & Tmp
            End If
        End If
        CR.FFormulas(4) = "FCodeAlpha='" & Tmp & "'"

        ' Column headers for the detail lines are set only when detail is True. Otherwise slots 5
        ' to 13 stay as Reset left them.
        If detail Then
            CR.FFormulas(5) = "FGHCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 3)) & "'"
            CR.FFormulas(6) = "FGHLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 4)) & "'"
            CR.FFormulas(7) = "FGHTicketCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 5)) & "'"
            CR.FFormulas(8) = "FGHMarque='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 6)) & "'"
            CR.FFormulas(9) = "FGHModel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 7)) & "'"
            CR.FFormulas(10) = "FGHSize='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 14)) & "'"
            CR.FFormulas(11) = "FGHSite='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 8)) & "'"
            CR.FFormulas(12) = "FGHStatus='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 9)) & "'"
            CR.FFormulas(13) = "FGHStorageDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 10)) & "'"
        End If

        ' Count and price headers are set whether or not detail is requested.
        CR.FFormulas(14) = "FGHNb='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 11)) & "'"
        CR.FFormulas(15) = "FGHPrice='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 12)) & "'"

        ' Each restriction line is the caption padded by Tabul to TABU, then ": ", then the
        ' caller's text for that criterion. Only the text, not the caption, goes through VBtoCR.
        CR.FFormulas(16) = "FRHType='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 30), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(STypes) & "'"
        CR.FFormulas(17) = "FRHStatus='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 31), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SStatus) & "'"
        CR.FFormulas(18) = "FRHModel='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 32), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SModels) & "'"
        CR.FFormulas(19) = "FRHMarque='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 33), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SMarques) & "'"
        CR.FFormulas(20) = "FRHSize='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 34), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SSizes) & "'"
        CR.FFormulas(21) = "FRHSite='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 35), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SSites) & "'"
        CR.FFormulas(22) = "FRHSupplier='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 36), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SSuppliers) & "'"
        CR.FFormulas(23) = "FRHGroup='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(1, 37), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SGroups) & "'"
    End Function
    ''' <summary>
    ''' Sets the title and slots 24 to 32, selects the destination and report file, then connects CR
    ''' through the REPARTICLE DSN and sets CR.Action. It relies on Header having filled slots 0 to
    ''' 23 first. Title is ByRef, but this code only reads it.
    ''' </summary>
    Public Function Edit(ByVal destination As GUI.GReportViewer.DestinationEnum, ByVal detail As Boolean, ByVal grp1 As GDeclaration.EReportCriteria, ByVal grp2 As GDeclaration.EReportCriteria, ByVal nbGrp As Short, ByRef Title As String) As Boolean
        Dim Tmp As String
        Dim RepName As String = String.Empty
        Dim Conf As GBasic.GConfig
        Dim Dsn As GBasic.GDsn

        ' An empty Title produces a built title from message (1,16) through (1,22) or (1,38) for
        ' grp1, e.g. (1,19) for Marque.
        If Title = "" Then
            Select Case grp1
                Case EReportCriteria.ERCMarque
                    CR.ReportTitle = MMessage.FindMessage(1, 19)
                Case EReportCriteria.ERCModel
                    CR.ReportTitle = MMessage.FindMessage(1, 18)
                Case EReportCriteria.ERCSite
                    CR.ReportTitle = MMessage.FindMessage(1, 21)
                Case EReportCriteria.ERCSize
                    CR.ReportTitle = MMessage.FindMessage(1, 20)
                Case EReportCriteria.ERCStatus
                    CR.ReportTitle = MMessage.FindMessage(1, 17)
                Case EReportCriteria.ERCSupplier
                    CR.ReportTitle = MMessage.FindMessage(1, 22)
                Case EReportCriteria.ERCType
                    CR.ReportTitle = MMessage.FindMessage(1, 16)
                Case EReportCriteria.ERCGroup
                    CR.ReportTitle = MMessage.FindMessage(1, 38)
            End Select
            ' The second grouping appends its own message from the (1,23) to (1,29) or (1,39)
            ' range, after a space.
            If nbGrp = 2 Then
                Select Case grp2
                    Case EReportCriteria.ERCMarque
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 26)
                    Case EReportCriteria.ERCModel
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 25)
                    Case EReportCriteria.ERCSite
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 28)
                    Case EReportCriteria.ERCSize
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 27)
                    Case EReportCriteria.ERCStatus
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 24)
                    Case EReportCriteria.ERCSupplier
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 29)
                    Case EReportCriteria.ERCType
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 23)
                    Case EReportCriteria.ERCGroup
                        CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 39)
                End Select
            End If
            ' The detail variant appends message (1,0) last, after both grouping parts.
            If detail Then
                CR.ReportTitle = CR.ReportTitle & " " & MMessage.FindMessage(1, 0)
            End If
        Else
            ' A caller-supplied title replaces the whole built title, including the grouping and
            ' detail parts.
            CR.ReportTitle = Title
        End If
        ' The window caption always mirrors the report title.
        CR.WindowTitle = CR.ReportTitle

        CR.FFormulas(24) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'"
        CR.FFormulas(25) = "FRFGeneral='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 15)) & "'"

        Tmp = GBasicGBGlobal_definst.GB.VBtoCR(GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.Value)
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                Tmp = Tmp & " "
            Else
                Tmp = " " & Tmp
            End If
        End If
        CR.FFormulas(26) = "FCodeAlpha='" & Tmp & "'"

        CR.FFormulas(27) = "FTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 13)) & "'"
        ' Str puts a leading space before a positive number, so Trim is needed: 2 gives " 2" and
        ' then "2".
        CR.FFormulas(28) = "FNbGrp='" & Trim(Str(nbGrp)) & "'"

        CR.FFormulas(29) = "FDetail='" & IIf(detail, "1", "0") & "'"
        ' Size is flagged numeric for the report, matching the zero-padded Col1 and Col3 that Make
        ' stores for Size groupings.
        CR.FFormulas(30) = "FIsNumeric1='" & IIf(grp1 = EReportCriteria.ERCSize, "1", "0") & "'"
        CR.FFormulas(31) = "FIsNumeric2='" & IIf(grp2 = EReportCriteria.ERCSize, "1", "0") & "'"
        ' FSymbolPlace gives the symbol position as the words Before or After, alongside the blank
        ' already built into FCodeAlpha.
        CR.FFormulas(32) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        CR.WindowState = FormWindowState.Maximized

        CR.Destination = destination

        Conf = Config
        ' The report file name comes from the "ArticleBook" section, key "Report", defaulting to
        ' an empty name.
        Conf.ReadString("ArticleBook", "Report", "", RepName, False)
        ' The name is joined to G7Path with a backslash; an empty name leaves a path ending in
        ' "\".
        CR.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & RepName

        ' Create the Dsn
        Dsn = MakeDSN(GARTI.ReportDBPath)
        ' If the DSN can be neither found nor created, Connect and Action are not set and the DSN
        ' is not deleted.
        If Not Dsn Is Nothing Then
            ' The connection reuses the session user name and password of GB with the REPARTICLE
            ' DSN that MakeDSN just returned.
            CR.Connect = "DSN=REPARTICLE;UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
            ' Action is set only after Connect, Destination and ReportFileName are all in place.
            CR.Action = 1
            ' Removes the DSN after the report action, including one that MakeDSN found rather
            ' than created.
            Dsn.Delete(False)
        End If
    End Function
    ''' <summary>
    ''' Returns the Access DSN named REPARTICLE, or Nothing if it cannot be created. A DSN that
    ''' already exists is returned as it stands, so path applies only when a new one is created.
    ''' </summary>
    Private Function MakeDSN(ByVal path As String) As GDsn
        Dim O As New GDsn
        ' Reuse comes first, so an existing REPARTICLE entry of Access type is returned without
        ' being reinitialised.
        If O.Find("REPARTICLE", GBasic.GDeclaration.EDBDriverType.EAccess) Then
            Return O
        End If
        ' Creation is a two-step sequence: InitAccess sets the name and path, then AddNew(False)
        ' registers them.
        O.InitAccess("REPARTICLE", path)
        If O.AddNew(False) Then
            Return O
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Fills Col with labels from InfoListItem for one company and one grouping criterion, keyed by
    ''' trimmed CompanyCode followed by trimmed Code. Size, Type and Group have no list and return
    ''' True with Col unchanged. It returns False only when the query fails.
    ''' </summary>
    Public Function MakeColLabel(ByRef Col As GCollectionGBString, ByVal Company As GBasic.GBString, ByVal Grp As GDeclaration.EReportCriteria) As Boolean
        Dim Result As GBasic.GMDBResultSet = Nothing
        Dim Query As String
        Dim Item As GBasic.GBString
        Dim Res As Boolean

        Res = True
        ' The company filter uses the same VBtoSQLEgal form as the Article query in Make.
        Query = "SELECT CompanyCode, Code, Label FROM InfoListItem"
        Query = Query & " WHERE CompanyCode" & Company.VBtoSQLEgal
        ' Each criterion selects its list through the matching GARTI.Conf* value as the
        ' InfoList_Code.
        Select Case Grp
            Case EReportCriteria.ERCMarque
                Query = Query & " AND InfoList_Code" & GARTI.ConfMarques.VBtoSQLEgal
            Case EReportCriteria.ERCModel
                Query = Query & " AND InfoList_Code" & GARTI.ConfModels.VBtoSQLEgal
            Case EReportCriteria.ERCSite
                Query = Query & " AND InfoList_Code" & GARTI.ConfSites.VBtoSQLEgal
            Case EReportCriteria.ERCStatus
                Query = Query & " AND InfoList_Code" & GARTI.ConfStatus.VBtoSQLEgal
            Case EReportCriteria.ERCSupplier
                Query = Query & " AND InfoList_Code" & GARTI.ConfSuppliers.VBtoSQLEgal
            ' Size, Type and Group leave Col empty; Make reads their labels straight from the row
            ' instead.
            Case Else
                Return True
        End Select
        ' Runs through GD, while Make's article query runs through GGlobal.MDB.
        Res = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(Query, Result)
        If Res Then
            While Not Result.EOF
                Item = New GBString
                Item.SQLToVB(Result.rdoColumns("Label").Value)

                ' Trimming both parts makes keys such as "01X7" match the lookup Make builds from
                ' Company.Value and the code read from the row.
                Col.Add(Item, Trim(CStr(Result.rdoColumns("CompanyCode").Value)) & Trim(CStr(Result.rdoColumns("Code").Value)), Nothing, Nothing)

                Result.MoveNext()
            End While
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Reads a label from a collection built by MakeColLabel; a key that is not present yields an
    ''' empty label, so an unknown code prints with no label.
    ''' </summary>
    Private Function FindLabel(ByVal Col As GCollectionGBString, ByVal Key As String) As String
        Dim Item As New GBString
        Item = Col.FindItem(Key)
        ' An empty string stands for both a missing key and a label that is itself empty.
        If Item Is Nothing Then
            Return ""
        Else
            Return Item.Value
        End If
    End Function
End Class
