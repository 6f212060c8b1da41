''' <summary>
''' Writes to the ToutCompris table by building SQL text and passing it to GGlobal.MDB.ExecuteQuery,
''' either emptying the table or inserting one row from a GRToutCompris, and each function returns
''' ExecuteQuery's Boolean result unchanged.
''' </summary>
Class GMRToutCompris

	Public Function DeleteAll() As Boolean
    Dim zSQL As String

    ' Removes every row.
    zSQL = "DELETE * FROM ToutCompris"
    DeleteAll = GGlobal.MDB.ExecuteQuery(zSQL)

  End Function

  Public Function AddNewGRToutCompris(ByRef RToutCompris As GRToutCompris) As Boolean
    Dim zSQL As String
    zSQL = "INSERT INTO ToutCompris(Col1,Col2,Col3,Col4,Col5,Col6,Quantity)"
    ' Col1 to Col6 each go through VBtoSQL, while Quantity is appended as it stands.
    zSQL = zSQL & " VALUES (" & RToutCompris.Col1.VBtoSQL
    zSQL = zSQL & "," & RToutCompris.Col2.VBtoSQL
    zSQL = zSQL & "," & RToutCompris.Col3.VBtoSQL
    zSQL = zSQL & "," & RToutCompris.Col4.VBtoSQL
    zSQL = zSQL & "," & RToutCompris.Col5.VBtoSQL
    zSQL = zSQL & "," & RToutCompris.Col6.VBtoSQL
    ' Values must follow the column order above. A Quantity of 5 is appended as ",5".
    zSQL = zSQL & "," & RToutCompris.Quantity

    zSQL = zSQL & ")"
    AddNewGRToutCompris = GGlobal.MDB.ExecuteQuery(zSQL)
  End Function


End Class
