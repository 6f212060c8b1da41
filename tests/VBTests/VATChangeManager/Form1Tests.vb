' Tests VATChangeManager's Form1 against the shared data folder's DB\gdata.mdb. Each test instance
' saves that file's bytes when constructed and writes them back in Dispose, and removes the
' gdataold and gdatanew side files on both ends. The price test inserts a linked set of rows under
' a random suffix, clicks the calculation button, answers the confirmation box and reads the
' prices back through GGData. Its Finally deletes those rows again. The swap test replaces the
' files with marker text and follows which file each radio button moves into place.
Imports System.IO
Imports GData
Imports VATChangeManager

''' <summary>
''' VATChangeManager's jobs from its start form: prices converted to the future VAT rate in the
''' GData stand-in, and the general database's file swapped between the old and the new rate.
''' </summary>
<Collection("GData")>
Public Class Form1Tests
    Implements IDisposable

    Private Shared ReadOnly DB As String = Path.Combine(SuiteFolders.DataFolder, "DB")
    Private ReadOnly original As Byte()

    Public Sub New()
        SuiteFolders.Register()
        ' The bytes are kept so that every test, including the one that overwrites gdata.mdb with
        ' text, leaves the file as it found it.
        original = File.ReadAllBytes(DbFile("gdata.mdb"))
        RemoveBackups()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveBackups()
        File.WriteAllBytes(DbFile("gdata.mdb"), original)
    End Sub

    Private Shared Function DbFile(ByVal name As String) As String
        Return Path.Combine(DB, name)
    End Function
    ''' <summary>
    ''' File.Delete does nothing for a missing file, so this works whether or not a backup was left
    ''' behind.
    ''' </summary>
    Private Shared Sub RemoveBackups()
        File.Delete(DbFile("gdataold.mdb"))
        File.Delete(DbFile("gdatanew.mdb"))
    End Sub

    Private Shared Function Start() As FormHost
        Return New FormHost(Function() New Form1())
    End Function
    Private Shared Function Log(ByVal host As FormHost) As String
        Return host.Invoke(Function() CType(host.Form, Form1).txtLog.Text)
    End Function

    ''' <summary>Answers OK to the message box the form shows.</summary>
    Private Shared Sub AnswerOK(ByVal host As FormHost)
        ' Polls for up to 30 seconds for any shown form other than the host's own, taken to be the
        ' message box, then clicks its OK button on the UI thread.
        Dim box As Form = Nothing
        host.WaitFor(Function()
                         box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot host.Form AndAlso FormHost.Shown(f))
                         Return box IsNot Nothing
                     End Function, 30000)
        host.Invoke(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
    End Sub

    ''' <summary>
    ''' A SELECT always returns a two-column table of Price and MoreUnitPrice, whatever it selects;
    ''' any other statement is run for effect and returns an empty table. A failure fails the test
    ''' with GGData's error.
    ''' </summary>
    Private Shared Function Sql(ByVal query As String) As DataTable
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim table As New DataTable()
        Dim gd As GGData = New GDGlobal().GD
        If query.StartsWith("SELECT") Then
            Assert.True(gd.ExecuteQueryWithResultNoNbr(query, rs), gd.Error.ToString())
            table.Columns.Add("Price", GetType(Object))
            table.Columns.Add("MoreUnitPrice", GetType(Object))
            Do While Not rs.EOF
                table.Rows.Add(rs.rdoColumns("Price").Value, rs.rdoColumns("MoreUnitPrice").Value)
                rs.MoveNext()
            Loop
        Else
            Assert.True(gd.ExecuteQuery(query), gd.Error.ToString())
        End If
        Return table
    End Function

    <Fact>
    Public Sub Calculation_ConvertsTheVehiclePricesToTheFutureRate()
        Dim gd As GGData = New GDGlobal().GD
        Assert.True(gd.Init(), gd.Error.ToString())
        ' A six-character random suffix keeps every inserted code unique, so runs do not clash
        ' with each other or with existing rows.
        Dim id As String = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim tax As String = "V" & id, pg As String = "P" & id, grp As String = "G" & id, cal As String = "C" & id, tk As String = "T" & id
        ' The 21% period starts a year ahead, so 20% is the current rate and 21% the future one.
        Dim future As String = Today.AddYears(1).ToString("yyyy-MM-dd")
        ' Sorting PeriodType_Code descending puts HS before BS, so row 0 is the priced season and
        ' row 1 the zero-priced one.
        Dim price As String = "SELECT Price, MoreUnitPrice FROM Price WHERE PriceGroup_Code='" & pg & "' ORDER BY PeriodType_Code DESC"
        Try
            Sql("INSERT INTO TaxPeriod (CompanyCode, Tax_Code, StartDate, Rate) VALUES ('1','" & tax & "','2000-01-01',20), ('1','" & tax & "','" & future & "',21)")
            Sql("INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1','" & cal & "',1,'HS','Haute saison'), ('1','" & cal & "',1,'BS','Basse saison')")
            Sql("INSERT INTO PriceGroup (CompanyCode, Code, Label, Type, Group_CompanyCode, Group_Type, Group_Code, Calendar_CompanyCode, Calendar_Code, Calendar_Type) VALUES ('1','" & pg & "','Véhicules',1,'1','EGTCTICKET','" & grp & "','1','" & cal & "',1)")
            Sql("INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Tax_CompanyCode, TaxCode) VALUES ('1','" & tk & "',1,5,'Parking','1','" & tax & "')")
            Sql("INSERT INTO GroupTicket (Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('1','EGTCTICKET','" & grp & "','1','" & tk & "',1)")
            Sql("INSERT INTO Price (PriceGroup_CompanyCode, PriceGroup_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Calendar_CompanyCode, Calendar_Code, Calendar_Type, PeriodType_Code, Currency_CompanyCode, Currency_Code, Price, MoreUnitPrice) VALUES " &
                "('1','" & pg & "','1','" & tk & "',1,'1','" & cal & "',1,'HS','1','EUR',10,6), ('1','" & pg & "','1','" & tk & "',1,'1','" & cal & "',1,'BS','1','EUR',0,NULL)")

            Using host As FormHost = Start()
                ' With no gdataold.mdb yet, GroupBox1 starts disabled, the reverse of the swap
                ' test's state.
                Assert.False(host.Invoke(Function() CType(host.Form, Form1).GroupBox1.Enabled))
                ' BeginInvoke queues the click without waiting, so the modal box it opens does not
                ' block this thread before AnswerOK runs.
                host.Form.BeginInvoke(New Action(Sub() CType(host.Form, Form1).cmdCalcul.PerformClick()))
                AnswerOK(host)
                host.WaitFor(Function() Log(host).Contains("Mise à jour terminée"), 30000)
                Assert.Contains("Le taux doit être passé de ", Log(host))
                Assert.Contains("Mise à jour terminée, 1 tarifs sont changés", Log(host))
                ' After a conversion the calculation button is off, so prices cannot be converted
                ' twice.
                Assert.False(host.Invoke(Function() CType(host.Form, Form1).cmdCalcul.Enabled))
            End Using
            ' The conversion leaves the pre-change database as gdataold.mdb.
            Assert.True(File.Exists(DbFile("gdataold.mdb")))
            Assert.Contains("Mise à jour terminée", File.ReadAllText(Path.Combine(SuiteFolders.DataFolder, "Log", "VatManager.log")))

            ' 10.00 and 6.00 at 20 % are 8.333 and 5.00 net, 10.0833 (rounded up: 10.09) and 6.05 at
            ' 21 %; a zero price stays.
            Dim prices As DataTable = Sql(price)
            ' The comparison uses 6 decimal places, so only 10.09 itself passes, not the unrounded
            ' 10.0833.
            Assert.Equal(10.09, CDbl(prices.Rows(0)("Price")), 6)
            Assert.Equal(6.05, CDbl(prices.Rows(0)("MoreUnitPrice")), 6)
            Assert.Equal(0.0, CDbl(prices.Rows(1)("Price")))
            Assert.True(IsDBNull(prices.Rows(1)("MoreUnitPrice")))
        Finally
            ' Rows are deleted in this order, from prices back up to tax periods, so rows that
            ' refer to others go before the rows they refer to.
            For Each t As String In {"Price WHERE PriceGroup_Code='" & pg & "'", "GroupTicket WHERE Group_Code='" & grp & "'", "Ticket WHERE Code='" & tk & "'",
                                     "PriceGroup WHERE Code='" & pg & "'", "PeriodType WHERE Calendar_Code='" & cal & "'", "TaxPeriod WHERE Tax_Code='" & tax & "'"}
                Sql("DELETE FROM " & t)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub RateChoice_SwapsTheGeneralDatabaseFiles()
        ' Marker text stands in for each file's content, so each swap can be traced by reading the
        ' files back.
        File.WriteAllText(DbFile("gdata.mdb"), "nouveau taux")
        File.WriteAllText(DbFile("gdataold.mdb"), "ancien taux")
        Using host As FormHost = Start()
            Dim form As Form1 = CType(host.Form, Form1)
            ' A backup exists: the new rate is active and prices can't be converted again.
            Assert.True(host.Invoke(Function() form.RadioButton2.Checked AndAlso form.GroupBox1.Enabled))
            Assert.False(host.Invoke(Function() form.cmdCalcul.Enabled))

            ' Choosing the old rate moves gdata.mdb to gdatanew.mdb and gdataold.mdb to gdata.mdb.
            host.Invoke(Sub() form.RadioButton1.PerformClick())
            Assert.Equal("ancien taux", File.ReadAllText(DbFile("gdata.mdb")))
            Assert.Equal("nouveau taux", File.ReadAllText(DbFile("gdatanew.mdb")))
            Assert.False(File.Exists(DbFile("gdataold.mdb")))

            ' Choosing the new rate reverses this: gdata.mdb goes back to gdataold.mdb and
            ' gdatanew.mdb becomes gdata.mdb again.
            host.Invoke(Sub() form.RadioButton2.PerformClick())
            Assert.Equal("nouveau taux", File.ReadAllText(DbFile("gdata.mdb")))
            Assert.Equal("ancien taux", File.ReadAllText(DbFile("gdataold.mdb")))
            Assert.False(File.Exists(DbFile("gdatanew.mdb")))
        End Using
    End Sub
End Class
