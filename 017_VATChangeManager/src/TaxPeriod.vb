''' <summary>
''' Records a company's tax code and rate from a start date. ToString expects the rate as a
''' percentage: 20 is divided to 0.2, which the P format shows as twenty percent in the current
''' culture, followed by the long-form date.
''' </summary>
Friend Class TaxPeriod
    Public CompanyCode As String
    Public TaxRate As Double
    Public StartDate As Date
    Public TaxCode As String

    Public Sub New(ByVal Company As String, ByVal Rate As Double, ByVal SDate As Date, ByVal Code As String)
        CompanyCode = Company
        TaxRate = Rate
        StartDate = SDate
        TaxCode = Code
    End Sub

    Public Overrides Function ToString() As String
        Return "Code : " & TaxCode & vbTab & "Taux : " & (TaxRate / 100).ToString("P") & " en date du " & StartDate.ToString("D")
    End Function

End Class
