' Brings up the shared application services one after another, and the program can start only if
' every step succeeds. Each Init runs only when all earlier ones returned True, and the client
' must also report a live connection at the end.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class GGTSKRental

    '-> Prog principal

    Public Function Init() As Boolean
        Dim bOk As Boolean

        bOk = UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)
        If bOk Then bOk = UpgradeSupport.GGPLApplication_definst.Init()
        If bOk Then bOk = UpgradeSupport.GDataGDGlobal_definst.GD.Init()
        If bOk Then bOk = UpgradeSupport.GGArticleGArticleGlobal_definst.GART.Init()
        If bOk Then bOk = UpgradeSupport.GGQueryGGQGlobal_definst.GGQ.Init()
        ' This step reads bOpenRentalQuery, so the command line must already be parsed.
        If bOk Then bOk = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.Init(UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode, bOpenRentalQuery)
        If bOk Then bOk = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Init(False, "GTSKRental")
        ' And evaluates both sides, so IsConnected is queried even after an earlier failure.
        bOk = bOk And UpgradeSupport.GGCLientGGCGlobal_definst.GGC.IsConnected

        Init = bOk
    End Function
End Class
