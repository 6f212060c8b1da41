''' <summary>
''' Holds one detail line of a letter, keyed by the letter's internal reference and an item code,
''' and passes itself to GGlobal.MLetter to add, find or delete it. ToString yields a
''' semicolon-separated line of item code, short date and the amount formatted in the main currency;
''' ItemType is not part of it.
''' </summary>
Public Class GLetterDetail
    Public LetterInternalRef As New GBasic.GBDouble
    Public ItemCode As New GBasic.GBString
    Public ItemDate As New GBasic.GBDate
    Public ItemAmount As New GBasic.GBDouble
    Public ItemType As GDeclaration.ELetterDetailType

    Public Function AddNew(ByVal Commit As Boolean) As Boolean
        AddNew = GGlobal.MLetter.AddNewLetterDetail(Me, Commit)
    End Function
    Public Function Find(ByVal Letter As GLetter, ByVal Code As GBasic.GBString) As Boolean
        Find = GGlobal.MLetter.FindLetterDetail(Letter.InternalRef, Code, Me)
    End Function
    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Delete = GGlobal.MLetter.DeleteLetterDetails(Me, GCommit)
    End Function
    Public Overrides Function ToString() As String
        Dim GString As New GBasic.GBString
        GString.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(ItemAmount.Value, True)
        ToString = ItemCode.ToStringFile & ";" & ItemDate.Value.ToShortDateString & ";" & GString.ToStringFile
    End Function
End Class
