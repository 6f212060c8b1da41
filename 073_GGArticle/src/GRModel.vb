' Holds one report model record: company code, code, label, detail flag, two byte cumulation
' settings and report type. Every operation on it is handed to MRModel, which receives this
' instance itself. Find passes the key of company code, report type and code together with this
' instance. LoadCriteria and AddLinkCriteria work on the criteria of one EReportCriteria kind,
' exchanged as GRModelCriteria objects. Each method returns MRModel's Boolean result, and GCommit
' is forwarded by reference.
Imports GBasic

Public Class GRModel
   ''' <summary>
   ''' The wrappers are created here, so the constructor can set their Value without a null check; a
   ''' property setter can later replace the instance.
   ''' </summary>
   Private mvarCompanyCode As New GBString
   Private mvarCode As New GBString
   Private mvarLabel As New GBString
   Private mvarDetail As New GBBoolean
   Private mvarCumulType1 As Byte
   Private mvarCumulType2 As Byte
   Private mvarRType As GDeclaration.EReportType

   Public Property RType() As GDeclaration.EReportType
      Get
         RType = mvarRType
      End Get
      Set(ByVal Value As GDeclaration.EReportType)
         mvarRType = Value
      End Set
   End Property

   Public Property CumulType1() As Byte
      Get
         CumulType1 = mvarCumulType1
      End Get
      Set(ByVal Value As Byte)
         mvarCumulType1 = Value
      End Set
   End Property

   Public Property CumulType2() As Byte
      Get
         CumulType2 = mvarCumulType2
      End Get
      Set(ByVal Value As Byte)
         mvarCumulType2 = Value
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

   Public Property detail() As GBBoolean
      Get
         detail = mvarDetail
      End Get
      Set(ByVal Value As GBBoolean)
         mvarDetail = Value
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

   Public Property CompanyCode() As GBString
      Get
         CompanyCode = mvarCompanyCode
      End Get
      Set(ByVal Value As GBString)
         mvarCompanyCode = Value
      End Set
   End Property

   ''' <summary>
   ''' The string wrappers start empty and detail starts False. RType and both cumulation bytes keep
   ''' their zero defaults, so RType starts as ERTArticleBook (0).
   ''' </summary>
   Public Sub New()
      MyBase.New()
      Me.CompanyCode.Value = ""
      Me.Label.Value = ""
      Me.Code.Value = ""
      Me.detail.Value = False

   End Sub

   Public Function AddNew(ByRef GCommit As Boolean) As Boolean
      AddNew = MRModel.AddNewReportModel(Me, GCommit)

   End Function

   ''' <summary>
   ''' All arguments are ByRef, so MRModel receives the caller's own variables rather than copies.
   ''' </summary>
   Public Function Find(ByRef CompanyCode As GBString, ByRef RType As GDeclaration.EReportType, ByRef Code As GBString) As Boolean

      Find = MRModel.FindReportModel(CompanyCode, RType, Code, Me)

   End Function

   ''' <summary>
   ''' CValues is the collection handed to MRModel for the criteria of kind CType.
   ''' </summary>
   Public Function LoadCriteria(ByRef [CType] As GDeclaration.EReportCriteria, ByRef CValues As GCollectionGRModelCriteria) As Boolean
      LoadCriteria = MRModel.LoadCriteria(Me, [CType], CValues)

   End Function

   Public Function AddLinkCriteria(ByRef [CType] As GDeclaration.EReportCriteria, ByRef RModelCriteria As GRModelCriteria, ByRef GCommit As Boolean) As Boolean
      AddLinkCriteria = MRModel.AddLinkCriteria(Me, [CType], RModelCriteria, GCommit)

   End Function


   Public Function Delete(ByRef GCommit As Boolean) As Boolean
      Delete = MRModel.DeleteReport(Me, GCommit)
   End Function

   Public Function DeleteAllCriteria(ByRef GCommit As Boolean) As Boolean
      DeleteAllCriteria = MRModel.DeleteAllCriteria(Me, GCommit)

   End Function

   Public Function Update(ByRef GCommit As Boolean) As Boolean
      Update = MRModel.UpdateReportModel(Me, GCommit)

   End Function
End Class

Public Class GRModelCriteria
   Public Criteria As New GBString
   Public Label As New GBString
   Public Value As New GBString
   Public Egality As New GBBoolean

   ''' <summary>
   ''' Criteria and Label start empty, while Value starts as "*" and Egality as True.
   ''' </summary>
   Public Sub New()
      MyBase.New()
      Me.Criteria.Value = ""
      Me.Label.Value = ""
      Me.Value.Value = "*"
      Me.Egality.Value = True

   End Sub
End Class
