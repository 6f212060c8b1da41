' Pairs a price group code with its company code, one entry of a model's contract list.
Imports System.Runtime.InteropServices

<ProgId("GContractPriceGroup_NET.GContractPriceGroup")> Public Class GContractPriceGroup
  Public PriceGroup_Code As New GBasic.GBString
  Public PriceGroup_CompanyCode As New GBasic.GBString
End Class
