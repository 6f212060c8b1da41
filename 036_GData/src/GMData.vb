Option Strict Off
Option Explicit On

Imports System.Reflection
Imports GBasic

''' <summary>
''' The data layer's shared state: the connection to the general database (DSN from
''' GPath\INI\GData.ini), the message texts and the one GGData every GDGlobal hands out.
''' </summary>
Friend Module GGlobal
    Friend MDB As GMDB
    Friend MMessage As GMMessage
    Friend GDI As New GGData()

    Friend ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property
End Module

''' <summary>
''' Reads and writes the data layer's records. A record is an object whose public properties
''' hold its columns under the same names (typed values GBString, GBDate, ..., or plain numbers,
''' flags, enums and texts); a table's columns are learnt from the database, so a property with
''' no column of that name is left alone. Failures are recorded on GD.Error.
''' </summary>
Friend Module GMData
    Private ReadOnly mvarColumns As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>GD.Error takes the database's error (recorded by GMDB on GB.Error).</summary>
    Friend Sub CopyError(ByVal [Class] As String, ByVal Method As String)
        Dim e As GError = GB.Error
        GDI.Error.InitWithString(e.message.Message, EErrorLevel.EError, [Class], Method, e.Info, e.System, e.ErrNumber)
    End Sub

    ''' <summary>A warning from GData's messages on GD.Error.</summary>
    Friend Sub Warning(ByVal Domain As EGDataDomain, ByVal Id As Integer, ByVal [Class] As String, ByVal Method As String, Optional ByVal Info As String = "")
        GDI.Error.Init(MMessage, Domain, Id, EErrorLevel.EErrorWarning, [Class], Method, Info)
    End Sub

    ''' <summary>The condition on a record's key: " WHERE A='x' AND B='y'" (the values' VBtoSQLEgal).</summary>
    Friend Function Where(ByVal ParamArray FieldsAndValues() As Object) As String
        Dim s As String = ""
        For i As Integer = 0 To FieldsAndValues.Length - 1 Step 2
            s &= If(s = "", " WHERE ", " AND ") & CStr(FieldsAndValues(i)) & SQLEgal(FieldsAndValues(i + 1))
        Next
        Return s
    End Function

    ''' <summary>A value as the comparison that finds it: "='x'", "=3", " IS NULL".</summary>
    Friend Function SQLEgal(ByVal Value As Object) As String
        If TypeOf Value Is GBString Then Return CType(Value, GBString).VBtoSQLEgal()
        If TypeOf Value Is String Then Return GBString.VBtoSQLEgal(CStr(Value))
        Return "=" & ToSQL(Value)
    End Function

    ''' <summary>A value as an SQL literal for the general database.</summary>
    Friend Function ToSQL(ByVal Value As Object) As String
        Dim bt As EDBDriverType = MDB.BaseType
        If Value Is Nothing Then Return "NULL"
        If TypeOf Value Is GBString Then Return CType(Value, GBString).VBtoSQL()
        If TypeOf Value Is GBDate Then Return CType(Value, GBDate).DateTimeVBtoSQL(bt)
        If TypeOf Value Is GBDouble Then Return CType(Value, GBDouble).VBtoSQL()
        If TypeOf Value Is GBBoolean Then Return CType(Value, GBBoolean).VBtoSQL(bt)
        If TypeOf Value Is GBInteger Then Return CType(Value, GBInteger).VBtoSQL()
        If TypeOf Value Is String Then Return GBString.VBtoSQL(CStr(Value))
        If TypeOf Value Is Date Then Return New GBDate(CDate(Value)).DateTimeVBtoSQL(bt)
        If TypeOf Value Is Boolean Then Return New GBBoolean(CBool(Value)).VBtoSQL(bt)
        If TypeOf Value Is [Enum] Then Return CLng(Value).ToString(Globalization.CultureInfo.InvariantCulture)
        If TypeOf Value Is Double OrElse TypeOf Value Is Single OrElse TypeOf Value Is Decimal Then Return New GBDouble(CDbl(Value)).VBtoSQL()
        Return CStr(Value)
    End Function

    Private Function IsColumnType(ByVal t As Type) As Boolean
        Return t Is GetType(GBString) OrElse t Is GetType(GBDate) OrElse t Is GetType(GBDouble) OrElse t Is GetType(GBBoolean) OrElse t Is GetType(GBInteger) _
            OrElse t.IsEnum OrElse t.IsPrimitive OrElse t Is GetType(String) OrElse t Is GetType(Date)
    End Function

    ''' <summary>The column a property stands for: its GColumn name, else its own name.</summary>
    Private Function ColumnName(ByVal p As PropertyInfo) As String
        Dim a As GColumnAttribute = CType(Attribute.GetCustomAttribute(p, GetType(GColumnAttribute)), GColumnAttribute)
        Return If(a Is Nothing, p.Name, a.Name)
    End Function

    Private Function Properties(ByVal Record As Object) As IEnumerable(Of PropertyInfo)
        Return Record.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0 AndAlso IsColumnType(p.PropertyType))
    End Function

    ''' <summary>Puts a column's value into the record's property of that name.</summary>
    Private Sub SetValue(ByVal Record As Object, ByVal p As PropertyInfo, ByVal Value As Object)
        Dim t As Type = p.PropertyType
        Dim bt As EDBDriverType = MDB.BaseType
        If t Is GetType(GBString) OrElse t Is GetType(GBDate) OrElse t Is GetType(GBDouble) OrElse t Is GetType(GBInteger) Then
            Dim v As Object = p.GetValue(Record, Nothing)
            If v Is Nothing Then
                v = Activator.CreateInstance(t)
                p.SetValue(Record, v, Nothing)
            End If
            CallByName(v, "SQLToVB", CallType.Method, Value)
        ElseIf t Is GetType(GBBoolean) Then
            Dim v As GBBoolean = CType(p.GetValue(Record, Nothing), GBBoolean)
            If v Is Nothing Then
                v = New GBBoolean()
                p.SetValue(Record, v, Nothing)
            End If
            v.SQLToVB(Value, bt)
        ElseIf p.CanWrite Then
            If IsDBNull(Value) OrElse Value Is Nothing Then
                p.SetValue(Record, If(t.IsValueType, Activator.CreateInstance(t), If(t Is GetType(String), "", Nothing)), Nothing)
            ElseIf t.IsEnum Then
                p.SetValue(Record, [Enum].ToObject(t, Convert.ToInt64(Value)), Nothing)
            ElseIf t Is GetType(Boolean) Then
                Dim b As New GBBoolean()
                b.SQLToVB(Value, bt)
                p.SetValue(Record, b.Value, Nothing)
            ElseIf t Is GetType(String) Then
                p.SetValue(Record, GBString.ConvertFromSQL(Value), Nothing)
            Else
                p.SetValue(Record, Convert.ChangeType(Value, t, Globalization.CultureInfo.InvariantCulture), Nothing)
            End If
        End If
    End Sub

    ''' <summary>Fills the record from the row's columns of the same names.</summary>
    Friend Sub ReadRow(ByVal Row As DataRow, ByVal Record As Object)
        For Each p As PropertyInfo In Properties(Record)
            Dim i As Integer = Row.Table.Columns.IndexOf(ColumnName(p))
            If i >= 0 Then SetValue(Record, p, Row(i))
        Next
    End Sub

    ''' <summary>The rows of Query; Nothing (error on GD.Error) when it fails.</summary>
    Friend Function Query(ByVal SQL As String, ByVal [Class] As String, ByVal Method As String) As DataTable
        Dim table As DataTable = Nothing
        If MDB Is Nothing OrElse Not MDB.ExecuteQueryWithResultNoNbr(SQL, table) Then
            CopyError([Class], Method)
            Return Nothing
        End If
        Return table
    End Function

    ''' <summary>
    ''' Fills Record from the first row of Query. False when the query fails or finds nothing (a
    ''' warning "not found" on GD.Error, with Info).
    ''' </summary>
    Friend Function FindOne(ByVal SQL As String, ByVal Record As Object, ByVal Method As String, Optional ByVal Info As String = "") As Boolean
        Dim table As DataTable = Query(SQL, Record.GetType().Name, Method)
        If table Is Nothing Then Return False
        If table.Rows.Count = 0 Then
            Warning(EGDataDomain.EGDDFind, 0, Record.GetType().Name, Method, Info)
            Return False
        End If
        ReadRow(table.Rows(0), Record)
        Return True
    End Function

    ''' <summary>The records of Query, one T per row; Nothing when the query fails.</summary>
    Friend Function FindAll(Of T As New)(ByVal SQL As String, ByVal Method As String) As List(Of T)
        Dim table As DataTable = Query(SQL, GetType(T).Name, Method)
        If table Is Nothing Then Return Nothing
        Dim list As New List(Of T)
        For Each row As DataRow In table.Rows
            Dim r As New T()
            ReadRow(row, r)
            list.Add(r)
        Next
        Return list
    End Function

    ''' <summary>The columns of Table (read once from the database).</summary>
    Private Function Columns(ByVal Table As String) As List(Of String)
        Dim cols As List(Of String) = Nothing
        If mvarColumns.TryGetValue(Table, cols) Then Return cols
        Dim t As DataTable = Query("SELECT * FROM " & Table & " WHERE 1=0", Table, "Columns")
        If t Is Nothing Then Return Nothing
        cols = New List(Of String)
        For Each c As DataColumn In t.Columns
            cols.Add(c.ColumnName)
        Next
        mvarColumns(Table) = cols
        Return cols
    End Function

    Private Function ColumnValues(ByVal Table As String, ByVal Record As Object) As List(Of KeyValuePair(Of String, String))
        Dim cols As List(Of String) = Columns(Table)
        If cols Is Nothing Then Return Nothing
        Dim values As New List(Of KeyValuePair(Of String, String))
        For Each p As PropertyInfo In Properties(Record)
            Dim name As String = ColumnName(p)
            If cols.Exists(Function(c) String.Equals(c, name, StringComparison.OrdinalIgnoreCase)) Then values.Add(New KeyValuePair(Of String, String)(name, ToSQL(p.GetValue(Record, Nothing))))
        Next
        Return values
    End Function

    ''' <summary>
    ''' Runs the steps in order, in their own transaction when GCommit; stops at the first failure.
    ''' A step is a statement, or rows to insert (a GInsert, written with parameters).
    ''' </summary>
    Friend Function Execute(ByVal GCommit As Boolean, ByVal [Class] As String, ByVal Method As String, ByVal ParamArray Steps() As Object) As Boolean
        Dim OK As Boolean = True
        If GCommit Then OK = MDB.BeginTransaction()
        If OK Then
            For Each s As Object In Steps
                If s Is Nothing Then
                    OK = False
                ElseIf TypeOf s Is GInsert Then
                    OK = MDB.InsertDataTable(CType(s, GInsert).Rows, CType(s, GInsert).Table)
                Else
                    OK = MDB.ExecuteQuery(CStr(s))
                End If
                If Not OK Then Exit For
            Next
        End If
        If GCommit Then MDB.EndTransaction(OK)
        If Not OK Then CopyError([Class], Method)
        Return OK
    End Function

    ''' <summary>A value as a statement's parameter: NULL for an empty text, a null date or number.</summary>
    Friend Function ParamValue(ByVal Value As Object) As Object
        If Value Is Nothing Then Return DBNull.Value
        If TypeOf Value Is GBString Then Return If(CType(Value, GBString).Value = "", CObj(DBNull.Value), CType(Value, GBString).Value)
        If TypeOf Value Is GBDate Then Return If(CType(Value, GBDate).DateIsNull(), CObj(DBNull.Value), CType(Value, GBDate).Value)
        If TypeOf Value Is GBDouble Then Return If(CType(Value, GBDouble).DoubleIsNull(), CObj(DBNull.Value), CType(Value, GBDouble).Value)
        If TypeOf Value Is GBInteger Then Return CType(Value, GBInteger).Value
        If TypeOf Value Is GBBoolean Then Value = CType(Value, GBBoolean).Value
        If TypeOf Value Is Boolean Then Return If(MDB.BaseType = EDBDriverType.EAccess, Value, CObj(CShort(If(CBool(Value), 1, 0))))
        If TypeOf Value Is [Enum] Then Return CInt(Value)
        Return Value
    End Function

    ''' <summary>Rows to insert into Table, with the given columns.</summary>
    Friend Function InsertRows(ByVal Table As String, ByVal ParamArray Columns() As String) As GInsert
        Dim i As New GInsert(Table)
        For Each c As String In Columns
            i.Rows.Columns.Add(c, GetType(Object))
        Next
        Return i
    End Function

    ''' <summary>The insert of the record's columns into Table; Nothing when the table can't be read.</summary>
    Friend Function InsertRecord(ByVal Table As String, ByVal Record As Object) As GInsert
        Dim cols As List(Of String) = Columns(Table)
        If cols Is Nothing Then Return Nothing
        Dim names As New List(Of String), values As New List(Of Object)
        For Each p As PropertyInfo In Properties(Record)
            Dim name As String = ColumnName(p)
            If cols.Exists(Function(c) String.Equals(c, name, StringComparison.OrdinalIgnoreCase)) Then
                names.Add(name)
                values.Add(ParamValue(p.GetValue(Record, Nothing)))
            End If
        Next
        Dim i As GInsert = InsertRows(Table, names.ToArray())
        i.Rows.Rows.Add(values.ToArray())
        Return i
    End Function

    ''' <summary>The UPDATE of the record's columns (its key columns excepted) in the row of its key.</summary>
    Friend Function UpdateQuery(ByVal Table As String, ByVal Record As Object, ByVal ParamArray Key() As String) As String
        Dim values As List(Of KeyValuePair(Of String, String)) = ColumnValues(Table, Record)
        If values Is Nothing Then Return Nothing
        Dim sets As New List(Of String)
        Dim keys As New List(Of Object)
        For Each v As KeyValuePair(Of String, String) In values
            If Array.Exists(Key, Function(k) String.Equals(k, v.Key, StringComparison.OrdinalIgnoreCase)) Then Continue For
            sets.Add(v.Key & "=" & v.Value)
        Next
        For Each k As String In Key
            keys.Add(k)
            keys.Add(CallByName(Record, k, CallType.Get))
        Next
        Return "UPDATE " & Table & " SET " & String.Join(",", sets.ToArray()) & Where(keys.ToArray())
    End Function

    ''' <summary>The DELETE of the row of the record's key.</summary>
    Friend Function DeleteQuery(ByVal Table As String, ByVal Record As Object, ByVal ParamArray Key() As String) As String
        Dim keys As New List(Of Object)
        For Each k As String In Key
            keys.Add(k)
            keys.Add(CallByName(Record, k, CallType.Get))
        Next
        Return "DELETE FROM " & Table & Where(keys.ToArray())
    End Function

    ''' <summary>
    ''' Checks that each named field of Record is filled; the first empty one is refused with its
    ''' message (domain EGDDMandatory, code = its place in MandatoryFields) on GD.Error.
    ''' </summary>
    Friend Function Mandatory(ByVal Record As Object, ByVal ParamArray Fields() As String) As Boolean
        For Each f As String In Fields
            Dim v As Object = CallByName(Record, f, CallType.Get)
            Dim empty As Boolean
            If TypeOf v Is GBString Then
                empty = CType(v, GBString).Value.Trim() = ""
            ElseIf TypeOf v Is GBDate Then
                empty = CType(v, GBDate).DateIsNull()
            Else
                empty = v Is Nothing OrElse CStr(v).Trim() = ""
            End If
            If empty Then
                Warning(EGDataDomain.EGDDMandatory, Array.IndexOf(MandatoryFields, f), Record.GetType().Name, "Mandatory", f)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>The fields whose absence GData's messages name (domain EGDDMandatory, in this order).</summary>
    Friend ReadOnly MandatoryFields() As String = {"Code", "CompanyCode", "Label", "Name", "GroupType_Code", "Calendar_Code", "CType"}
End Module

''' <summary>Names the column a record's property stands for, where the two names differ.</summary>
<AttributeUsage(AttributeTargets.Property)>
Friend Class GColumnAttribute
    Inherits Attribute
    Public ReadOnly Name As String
    Public Sub New(ByVal Name As String)
        Me.Name = Name
    End Sub
End Class

''' <summary>Rows for GMData.Execute to insert into Table with parameters.</summary>
Friend Class GInsert
    Friend ReadOnly Table As String
    Friend ReadOnly Rows As New DataTable()
    Friend Sub New(ByVal Table As String)
        Me.Table = Table
    End Sub
End Class
