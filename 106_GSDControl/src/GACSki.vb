Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A company of the suite as the access control knows it (table ACSkiCompany): its company in the
''' access control (SDCompanyCode).
''' </summary>
Public Class GACSkiCompany
    Public Property CompanyCode As String = ""
    Public Property SDCompanyCode As Integer

    ''' <summary>Reads the company CompanyCode; False when the access control does not know it (or has no database).</summary>
    Public Function Find(ByVal CompanyCode As GBString) As Boolean
        Dim db As GMDB = GGSDControl.Instance.MDB
        Dim rs As GMDBResultSet = Nothing
        If db Is Nothing OrElse Not db.ExecuteParameterQueryWithResult("SELECT SDCompanyCode FROM ACSkiCompany WHERE CompanyCode=?", rs, CompanyCode.Value) OrElse rs.EOF Then Return False
        Me.CompanyCode = CompanyCode.Value
        SDCompanyCode = CInt(rs.rdoColumns("SDCompanyCode").Value)
        Return True
    End Function
End Class

''' <summary>
''' An access control company's domain (table ACSkiDomain): the company's number on the cards
''' (SDCompanyID, the company of its card layers).
''' </summary>
Public Class GACSkiDomain
    Public Property SDCompanyCode As Short
    Public Property SDCompanyID As Integer

    ''' <summary>Reads the domain of the access control company SDCompanyCode; False when there is none.</summary>
    Public Function Find(ByVal SDCompanyCode As Short) As Boolean
        Dim db As GMDB = GGSDControl.Instance.MDB
        Dim rs As GMDBResultSet = Nothing
        If db Is Nothing OrElse Not db.ExecuteParameterQueryWithResult("SELECT SDCompanyID FROM ACSkiDomain WHERE SDCompanyCode=?", rs, SDCompanyCode) OrElse rs.EOF Then Return False
        Me.SDCompanyCode = SDCompanyCode
        SDCompanyID = CInt(rs.rdoColumns("SDCompanyID").Value)
        Return True
    End Function
End Class
