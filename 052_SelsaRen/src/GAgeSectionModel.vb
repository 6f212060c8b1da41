' Holds one age bracket of a card management model and decides whether a given age falls inside
' it. Each bound, MinAge and MaxAge, is paired with a comparison code in MinSign or MaxSign, and
' Evaluate applies both comparisons to the age it receives. The constructor must create the seven
' GBString objects before the initialiser writes their Value. The defaults leave both sign codes
' empty, so a new instance matches no age until the codes are set. Update, AddNew and Delete pass
' the object itself and GCommit to GGlobal.MManagementModel and return its Boolean result.
Option Strict Off
Option Explicit On

Public Class GAgeSectionModel

    '************************************************************
    '** CLASS PROPERTIES                                       **
    '************************************************************
    Private mvarCompanyCode As GBasic.GBString
    ''' <summary>
    ''' Card type code; the initialiser sets it to GDeclaration.ETypeCard.ESTGMLOYALTY (20).
    ''' </summary>
    Private mvarCardType As System.Byte
    Private mvarCode As GBasic.GBString
    ''' <summary>
    ''' Key used, together with CompanyCode, by GSelsaRen.FindAgeSectionModel.
    ''' </summary>
    Private mvarInternalRef As GBasic.GBString
    ''' <summary>
    ''' Lower bound; Evaluate always puts it on the left of the comparison, as MinAge &lt;op&gt;
    ''' BirthAge.
    ''' </summary>
    Private mvarMinAge As System.Int16
    ''' <summary>
    ''' Holds the numeric text of an ESignList member ("0" to "4"), because Evaluate matches it
    ''' against CStr of the enum values. Any other text, including the empty default, makes Evaluate
    ''' return False.
    ''' </summary>
    Private mvarMinSign As String
    ''' <summary>
    ''' Upper bound; Evaluate puts it on the right of the comparison, as BirthAge &lt;op&gt; MaxAge.
    ''' </summary>
    Private mvarMaxAge As System.Int16
    ''' <summary>
    ''' Same coding as mvarMinSign, applied to the upper-bound test.
    ''' </summary>
    Private mvarMaxSign As String
    ''' <summary>
    ''' Company code and code of a price group, stored as a pair.
    ''' </summary>
    Private mvarPriceGroup_CompanyCode As GBasic.GBString
    Private mvarPriceGroup_Code As GBasic.GBString
    ''' <summary>
    ''' Company code and code of a customer type, stored as a pair.
    ''' </summary>
    Private mvarCustomerType_CompanyCode As GBasic.GBString
    Private mvarCustomerType_Code As GBasic.GBString

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property CardType() As System.Byte
        Get
            CardType = mvarCardType
        End Get
        Set(ByVal Value As System.Byte)
            mvarCardType = Value
        End Set
    End Property

    Public Property Code() As GBasic.GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCode = Value
        End Set
    End Property

    Public Property InternalRef() As GBasic.GBString
        Get
            InternalRef = mvarInternalRef
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarInternalRef = Value
        End Set
    End Property

    ''' <summary>
    ''' No check is made against MaxAge, so MinAge may be stored above it; Evaluate then simply
    ''' finds no match for the inclusive and exclusive range pairs.
    ''' </summary>
    Public Property MinAge() As System.Int16
        Get
            MinAge = mvarMinAge
        End Get
        Set(ByVal Value As System.Int16)
            mvarMinAge = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any string; values outside "0" to "4" are not rejected here and only show up as a
    ''' False result from Evaluate.
    ''' </summary>
    Public Property MinSign() As String
        Get
            MinSign = mvarMinSign
        End Get
        Set(ByVal Value As String)
            mvarMinSign = Value
        End Set
    End Property

    Public Property MaxAge() As System.Int16
        Get
            MaxAge = mvarMaxAge
        End Get
        Set(ByVal Value As System.Int16)
            mvarMaxAge = Value
        End Set
    End Property

    Public Property MaxSign() As String
        Get
            MaxSign = mvarMaxSign
        End Get
        Set(ByVal Value As String)
            mvarMaxSign = Value
        End Set
    End Property

    Public Property PriceGroup_CompanyCode() As GBasic.GBString
        Get
            PriceGroup_CompanyCode = mvarPriceGroup_CompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPriceGroup_CompanyCode = Value
        End Set
    End Property

    Public Property PriceGroup_Code() As GBasic.GBString
        Get
            PriceGroup_Code = mvarPriceGroup_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPriceGroup_Code = Value
        End Set
    End Property

    Public Property CustomerType_CompanyCode() As GBasic.GBString
        Get
            CustomerType_CompanyCode = mvarCustomerType_CompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCustomerType_CompanyCode = Value
        End Set
    End Property

    Public Property CustomerType_Code() As GBasic.GBString
        Get
            CustomerType_Code = mvarCustomerType_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCustomerType_Code = Value
        End Set
    End Property

    '************************************************************
    '** METHODS UPDATE                                         **
    '************************************************************
    Public Function Update(ByRef GCommit As System.Boolean) As System.Boolean
        'INPUT / OUTPUT PARAMETERS
        '   Commit     Database is updated only if Commit parameter is set to "TRUE"
        '
        'CORRECTION LIST
        Update = GGlobal.MManagementModel.UpdateAgeSectionModel(Me, GCommit)
    End Function

    '************************************************************
    '** METHODS ADDNEW                                         **
    '************************************************************
    Public Function AddNew(ByRef GCommit As System.Boolean) As System.Boolean
        'INPUT / OUTPUT PARAMETERS
        '   Commit     Database is updated only if Commit parameter is set to "TRUE"
        '
        'CORRECTION LIST
        AddNew = GGlobal.MManagementModel.AddNewAgeSectionModel(Me, GCommit)
    End Function

    '************************************************************
    '** METHODS DELETE                                         **
    '************************************************************
    Public Function Delete(ByRef GCommit As System.Boolean) As System.Boolean
        'INOUT / OUTPUT PARAMETERS
        '   Commit     Database is updated only if Commit parameter is set to "TRUE"
        '
        'CORRECTION LIST
        Delete = GGlobal.MManagementModel.DeleteAgeSectionModel(Me, GCommit)
    End Function

    ''' <summary>
    ''' Returns True only when both tests hold: MinAge &lt;MinSign&gt; BirthAge and BirthAge
    ''' &lt;MaxSign&gt; MaxAge. The function value starts False, so a failed test or an unknown code
    ''' leaves False. Example: MinSign "1", MaxSign "0", MinAge 12, MaxAge 18 gives 12 &lt;=
    ''' BirthAge &lt; 18, so ages 12 and 17 match and 18 does not. BirthAge is not changed even
    ''' though it is passed ByRef.
    ''' </summary>
    Public Function Evaluate(ByRef BirthAge As System.Int16) As System.Boolean
        ' The outer Select picks the lower-bound operator; each inner Select picks the upper-bound
        ' operator, which gives 25 combinations.
        Select Case MinSign
            ' ECLInf on the lower side means MinAge < BirthAge, so MinAge itself is excluded.
            Case CStr(GDeclaration.ESignList.ECLInf)
                Select Case MaxSign
                    Case CStr(GDeclaration.ESignList.ECLInf)
                        ' Example: with MinAge 10 and MaxAge 20, ages 11 to 19 match and both 10
                        ' and 20 fail.
                        If MinAge < BirthAge And BirthAge < MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLInfEgal)
                        If MinAge < BirthAge And BirthAge <= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSup)
                        ' With ECLSup on the upper side the age must exceed MaxAge. For example,
                        ' MinAge 10, MaxAge 20 and BirthAge 25 gives True.
                        If MinAge < BirthAge And BirthAge > MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSupEgal)
                        If MinAge < BirthAge And BirthAge >= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLEgal)
                        If MinAge < BirthAge And BirthAge = MaxAge Then Evaluate = True
                    ' An unknown MaxSign gives False even when the lower-bound test would pass.
                    Case Else
                        Evaluate = False
                End Select
            ' ECLInfEgal includes MinAge itself, as in MinAge <= BirthAge.
            Case CStr(GDeclaration.ESignList.ECLInfEgal)
                Select Case MaxSign
                    Case CStr(GDeclaration.ESignList.ECLInf)
                        If MinAge <= BirthAge And BirthAge < MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLInfEgal)
                        ' Example: with MinAge 12 and MaxAge 18, ages 12 through 18 inclusive
                        ' match.
                        If MinAge <= BirthAge And BirthAge <= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSup)
                        If MinAge <= BirthAge And BirthAge > MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSupEgal)
                        If MinAge <= BirthAge And BirthAge >= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLEgal)
                        If MinAge <= BirthAge And BirthAge = MaxAge Then Evaluate = True
                    Case Else
                        Evaluate = False
                End Select
            ' ECLSup on the lower side is written as MinAge > BirthAge, so the age must lie below
            ' MinAge. For example, MinAge 18, MaxSign "0" and MaxAge 100 accept BirthAge 10.
            Case CStr(GDeclaration.ESignList.ECLSup)
                Select Case MaxSign
                    Case CStr(GDeclaration.ESignList.ECLInf)
                        If MinAge > BirthAge And BirthAge < MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLInfEgal)
                        If MinAge > BirthAge And BirthAge <= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSup)
                        If MinAge > BirthAge And BirthAge > MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSupEgal)
                        If MinAge > BirthAge And BirthAge >= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLEgal)
                        If MinAge > BirthAge And BirthAge = MaxAge Then Evaluate = True
                    Case Else
                        Evaluate = False
                End Select
            ' ECLSupEgal on the lower side accepts ages up to and including MinAge.
            Case CStr(GDeclaration.ESignList.ECLSupEgal)
                Select Case MaxSign
                    Case CStr(GDeclaration.ESignList.ECLInf)
                        If MinAge >= BirthAge And BirthAge < MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLInfEgal)
                        If MinAge >= BirthAge And BirthAge <= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSup)
                        If MinAge >= BirthAge And BirthAge > MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSupEgal)
                        If MinAge >= BirthAge And BirthAge >= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLEgal)
                        If MinAge >= BirthAge And BirthAge = MaxAge Then Evaluate = True
                    Case Else
                        Evaluate = False
                End Select
            ' ECLEgal requires the age to equal MinAge exactly.
            Case CStr(GDeclaration.ESignList.ECLEgal)
                Select Case MaxSign
                    Case CStr(GDeclaration.ESignList.ECLInf)
                        If MinAge = BirthAge And BirthAge < MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLInfEgal)
                        If MinAge = BirthAge And BirthAge <= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSup)
                        If MinAge = BirthAge And BirthAge > MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLSupEgal)
                        If MinAge = BirthAge And BirthAge >= MaxAge Then Evaluate = True
                    Case CStr(GDeclaration.ESignList.ECLEgal)
                        ' Both bounds must equal the age. For example, MinAge 5, MaxAge 5 and
                        ' BirthAge 5 gives True.
                        If MinAge = BirthAge And BirthAge = MaxAge Then Evaluate = True
                    Case Else
                        Evaluate = False
                End Select
            ' Reached for any MinSign that is not one of the five codes, including the empty
            ' default.
            Case Else
                Evaluate = False
        End Select
    End Function

    ''' <summary>
    ''' Writes through the Value of each GBString, so the objects must already exist; New creates
    ''' them before calling this. It sets the ages to 0, the signs to empty text and CardType to 20.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        'CORRECTION LIST
        CompanyCode.Value = ""
        CardType = GDeclaration.ETypeCard.ESTGMLOYALTY
        Code.Value = ""
        InternalRef.Value = ""
        MinAge = 0
        MinSign = ""
        MaxAge = 0
        MaxSign = ""
        PriceGroup_CompanyCode.Value = ""
        PriceGroup_Code.Value = ""
        CustomerType_CompanyCode.Value = ""
        CustomerType_Code.Value = ""
    End Sub

    ''' <summary>
    ''' Creates every GBString field first, because Class_Initialize_Renamed dereferences them and
    ''' would fail on Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        CompanyCode = New GBasic.GBString
        Code = New GBasic.GBString
        InternalRef = New GBasic.GBString
        PriceGroup_CompanyCode = New GBasic.GBString
        PriceGroup_Code = New GBasic.GBString
        CustomerType_CompanyCode = New GBasic.GBString
        CustomerType_Code = New GBasic.GBString
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops the seven GBString references; the Byte, Int16 and String fields keep their values.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        'CORRECTION LIST
        CompanyCode = Nothing
        Code = Nothing
        InternalRef = Nothing
        PriceGroup_CompanyCode = Nothing
        PriceGroup_Code = Nothing
        CustomerType_CompanyCode = Nothing
        CustomerType_Code = Nothing
    End Sub

End Class
