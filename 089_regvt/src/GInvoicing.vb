' Temporary stand-in for the two GInvoicing types regvt declares and never uses (Gesept.MyInvoice,
' UpgradeSupport's GInvoicingGIGlobal_definst) until 078_GInvoicing builds: then delete this file
' and reference 078_GInvoicing/src/GInvoicing.vbproj.
Namespace Global.GInvoicing
    Public Class GInvoice
    End Class
    Public Class GIGlobal
    End Class
End Namespace
