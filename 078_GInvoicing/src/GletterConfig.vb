' Describes which letter template applies to a letter level and nationality, and delegates saving,
' updating, lookup and deletion to GGlobal.MLetter, passing itself.
Option Strict Off
Option Explicit On
Public Class GletterConfig
    ''' <summary>
    ''' Public marker strings offered alongside Nationality; nothing in this class reads them.
    ''' </summary>
    Public Const NoNationality As String = "_ANY_"
    Public Const SecondLang As String = "_LG2_"
    Public LetterLevel As Integer
    Public Nationality As New GBasic.GBString
    Public TemplatePath As New GBasic.GBString


    Public Sub New()
    End Sub
    Public Sub New(ByVal Level As Integer, ByVal Nationality As String, ByVal templatePath As String)
        LetterLevel = Level
        ' The parameters share their names with the fields, since VB ignores case, so Me. is
        ' needed to reach the fields rather than the parameters.
        Me.Nationality.Value = Nationality
        Me.TemplatePath.Value = templatePath
    End Sub
    Public Function Addnew(ByVal GCommit As Boolean) As Boolean
        Addnew = GGlobal.MLetter.AddNewLetterConfig(Me, GCommit)
    End Function
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Update = GGlobal.MLetter.UpdateLetterConfig(Me, GCommit)
    End Function
    Public Function Find(ByVal Level As Integer, ByVal Nationality As GBasic.GBString) As Boolean
        Find = GGlobal.MLetter.FindLetterConfig(Level, Nationality, Me)
    End Function
    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Delete = GGlobal.MLetter.DeleteLetterConfig(Me, GCommit)
    End Function

End Class
