' Carries the four codes that tie an info-list item to a language, and hands itself to
' GGlobal.MLetter to be inserted, updated, found or deleted. Each data method returns the Boolean
' that MLetter gives back, and GCommit is passed through unchanged.
Option Strict Off
Option Explicit On

Public Class GLanguage

    Public CompanyCode As New GBasic.GBString
    Public InfoListItem_List As New GBasic.GBString
    Public InfoListItem_Code As New GBasic.GBString
    Public ILanguage As New GBasic.GBString


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the item's company, list and item codes into the matching fields, so the object can
    ''' be saved without further setup.
    ''' </summary>
    Public Sub New(ByVal Item As GData.GInfoListItem, ByVal Language As String)
        CompanyCode.Value = Item.CompanyCode.Value
        InfoListItem_List.Value = Item.InfoList_Code.Value
        InfoListItem_Code.Value = Item.Code.Value
        ILanguage.Value = Language
    End Sub
    Public Function Addnew(ByVal GCommit As Boolean) As Boolean
        Addnew = GGlobal.MLetter.AddNewLanguage(Me, GCommit)
    End Function
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Update = GGlobal.MLetter.UpdateLanguage(Me, GCommit)
    End Function
    Public Function Find(ByVal Item As GData.GInfoListItem) As Boolean
        Find = GGlobal.MLetter.FindLanguage(Item, Me)
    End Function
    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Delete = GGlobal.MLetter.DeleteLanguage(Me, GCommit)
    End Function

End Class
