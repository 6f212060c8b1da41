' Both public methods go through Write, which opens CCashState as a table recordset on
' MDBControlSale.Base, finds or adds the row, copies every column from the GCCashState and saves
' it. MDBControlSale must be set before either call. Any exception becomes a GB.Error entry keyed
' company-InternalRef, and the method returns False.
Option Strict Off
Option Explicit On

''' <summary>
''' Writes the cash states of the control of sales (table CCashState) into the control database
''' of the GControlSale (MDBControlSale), inside the transaction it opened. Failures are recorded on
''' GB.Error and answered with False.
''' </summary>
Public Class GMCCashState

    ''' <summary>Adds the row of CCashState.</summary>
    Public Function AddNewCCashState(ByVal CCashState As GCCashState, ByVal GCommit As Boolean) As Boolean
        ' With Existing False the row is appended through AddNew, with no search for a row that
        ' already has the same company and InternalRef.
        Return Write(CCashState, "AddNewCCashState", False)
    End Function

    ''' <summary>Rewrites the row of CCashState's company and InternalRef.</summary>
    Public Function UpdateCCashState(ByVal CCashState As GCCashState, ByVal GCommit As Boolean) As Boolean
        Return Write(CCashState, "UpdateCCashState", True)
    End Function

    Private Function Write(ByVal C As GCCashState, ByVal Method As String, ByVal Existing As Boolean) As Boolean
        Dim rs As DAO.Recordset = Nothing
        Try
            rs = MDBControlSale.Base.OpenRecordset("CCashState", DAO.RecordsetTypeEnum.dbOpenTable)
            If Existing Then
                ' Reads rows in table order until one matches both CompanyCode and InternalRef,
                ' with each column converted by ConvertFromSQL before the comparison.
                Do Until rs.EOF OrElse (GBString.ConvertFromSQL(rs.Fields("CompanyCode").Value) = C.CompanyCode.Value AndAlso GBString.ConvertFromSQL(rs.Fields("InternalRef").Value) = C.InternalRef.Value)
                    rs.MoveNext()
                Loop
                ' No match leaves the table unchanged and records an error whose text is the
                ' InternalRef and whose key joins company and ref, so company A with ref 12 gives
                ' A-12.
                If rs.EOF Then
                    GB.Error.InitWithString(C.InternalRef.Value, EErrorLevel.EError, "GMCCashState", Method, C.CompanyCode.Value & "-" & C.InternalRef.Value)
                    Return False
                End If
                rs.Edit()
            Else
                rs.AddNew()
            End If
            ' Text columns pass through Text, so an empty value is stored as NULL; dates, numbers
            ' and the adjusted flag are written as they are.
            rs.Fields("CompanyCode").Value = Text(C.CompanyCode)
            rs.Fields("InternalRef").Value = Text(C.InternalRef)
            rs.Fields("UserCode").Value = Text(C.UserCode)
            rs.Fields("CashDeskCode").Value = Text(C.CashDeskCode)
            rs.Fields("CashDeskModelCode").Value = Text(C.CashDeskModelCode)
            rs.Fields("CreationDate").Value = C.CreationDate.Value
            rs.Fields("PositionNumber").Value = C.PositionNumber
            rs.Fields("AccountingDate").Value = C.AccountingDate.Value
            rs.Fields("NumFirstTicket").Value = C.NumFirstTicket
            rs.Fields("NumLastTicket").Value = C.NumLastTicket
            rs.Fields("Status").Value = C.Status
            rs.Fields("TurnOver").Value = C.TurnOver.Value
            rs.Fields("ControlState").Value = C.ControlState
            rs.Fields("IsAjusted").Value = C.IsAjusted.Value
            rs.Fields("Comment").Value = Text(C.Comment)
            ' Update commits the Edit or AddNew. Without it the changes are dropped when the
            ' recordset closes.
            rs.Update()
            Return True
        Catch ex As Exception
            GB.Error.InitWithString(ex.Message, EErrorLevel.EError, "GMCCashState", Method, C.CompanyCode.Value & "-" & C.InternalRef.Value, ex.Message)
            Return False
        Finally
            ' Runs on every exit, including the early return for a missing row and the exit after
            ' an exception.
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Function

    ''' <summary>A text column's value: NULL for an empty text.</summary>
    Private Shared Function Text(ByVal Value As GBString) As Object
        Return If(Value.Value = "", CObj(DBNull.Value), Value.Value)
    End Function
End Class
