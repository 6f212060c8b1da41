''' <summary>
''' Holds the company, cashier and configuration objects and prepares the report environment: Init
''' fixes the company code, initialises the shared global libraries, loads the ini file, then
''' registers and opens the Report17 Access database under the application path, returning whether
''' the database opened.
''' </summary>
Friend Class GGUIReport17
  Public Company As GData.GCompany
  Public Cashier As GData.GCashier
    Public Config As GBasic.GConfig
Function Init() As Boolean
    Dim zs As New GBasic.GBString

  Company.Code.Value = "17"
  UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)

  UpgradeSupport.GGPLApplication_definst.Init()
UpgradeSupport.GAccountGAGlobal_definst.GA.Init(Company.Code)

    GGlobal.RPath = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\Specific\Report17"
    Config.Init(GGlobal.RPath & "\Report17.ini")

    Dim zDSN As New GBasic.GDsn
    zDSN.InitAccess("Report17", GGlobal.RPath & "\Report17.mdb")
    zDSN.AddNew(False)

  GGlobal.MDB = New GBasic.GMDB
Init = GGlobal.MDB.Init("Report17")
End Function

Public Sub New()
  MyBase.New()
  Class_Initialize_Renamed()
End Sub

Private Sub Class_Initialize_Renamed()
  Company = New GData.GCompany
  Cashier = New GData.GCashier
  Config = New GBasic.GConfig
End Sub

End Class
