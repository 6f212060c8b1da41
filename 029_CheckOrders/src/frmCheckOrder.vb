' Repairs orders stuck in error. It finds CurrentOrder rows that have an external reference but no
' SOCurrentOrder match and shows them to the operator. After the operator confirms with Continue,
' it deletes their payments and rows in the GGClient database and clears AccountingDate on the
' matching [Order] rows in GDta. cmdBegin_Click drives the whole sequence and pauses by polling
' _step, which only the Continue button advances. Before any database change it records a
' company-user-model-desk pattern for each order and takes a snapshot of today's state-file
' folder. After the second confirmation it deletes files that are new since the snapshot and whose
' path contains one of those patterns.
Option Explicit On
Option Strict Off

Imports GBasic
Imports GGCLient
Imports GDta

Public Class frmCheckOrder
    ''' <summary>
    ''' Both library wrappers are created with the form and initialised in Load. Every database call
    ''' below goes through MyGGclient.GGC or the shared GDta.GGDta.
    ''' </summary>
    Friend MyGbasic As New GBGlobal
    Friend MyGGclient As New GGCGlobal

    ''' <summary>
    ''' Stage counter: 0 while waiting for the first confirmation, 1 while waiting for the second, 2
    ''' afterwards. Only cmdContinue_Click increments it.
    ''' </summary>
    Private _step As Integer
    ''' <summary>
    ''' Set in getCashDeskCode from each order whose codes resolve, so the last one wins. It names
    ''' the per-company subfolder read by getCashStates and deleteCash, and stays empty if no order
    ''' resolves.
    ''' </summary>
    Private companyCode As String = String.Empty


#Region "Form traitements"
    ''' <summary>
    ''' Initialisation is chained: each library only starts if the previous one succeeded, and any
    ''' failure leaves Begin disabled so no repair can start.
    ''' </summary>
    Private Sub frmCheckOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bOk As Boolean

        ' Continue stays hidden and disabled until DisplayOrders has orders to confirm.
        cmdContinue.Visible = False
        cmdContinue.Enabled = False

        ' Librairie GBasic
        bOk = MyGbasic.GB.Init(True)

        ' Librairie GGclient
        If bOk Then bOk = MyGGclient.GGC.Init(False, String.Empty)

        ' Librairie GDta (config file)
        If bOk Then bOk = GDta.GGDta.Init

        If Not bOk Then
            txtResult.AppendText("Initialisation échouée" + vbCrLf)

            cmdBegin.Enabled = False
        End If
    End Sub
#End Region

#Region "Bouton Quitter"
    ''' <summary>
    ''' End stops the process at once, including the polling loops in cmdBegin_Click, without
    ''' finishing or rolling back work in progress.
    ''' </summary>
    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        End
    End Sub
#End Region

#Region "Démarrage du balancement"
    Private Sub cmdBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBegin.Click
        txtResult.Text = String.Empty
        cmdBegin.Enabled = False
        ' Reset so that both wait loops below start from stage 0.
        _step = 0

        '1 - on récupère les références des commandes en erreur
        Dim orders As List(Of String) = GetEmptyOrders()

        ' Nothing means the query failed and an empty list means there is nothing to repair.
        ' Either way the method stops before any change.
        If orders Is Nothing OrElse orders.Count = 0 Then
            txtResult.AppendText("Il n'y a pas de commandes en erreur" + vbCrLf)

            Exit Sub
        End If

        '2 - on affiche ces commandes
        DisplayOrders(orders)

        'et on attend la confirmation
        While _step = 0
            ' DoEvents lets the Continue click run and bump _step while this handler is still
            ' executing. The sleep limits the check to about twice a second.
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)
        End While
        ' Quit is locked from here until RestoreOrders fails or the cleanup ends, so it cannot cut
        ' the run between the database changes and the file deletion.
        cmdQuit.Enabled = False

        '3 - on les corrèle avec les caisses existantes
        Dim cashDeskCodes As List(Of String) = getCashDeskCode(orders)
        ' Nothing means the order query failed: nothing has been changed yet, so the repair stops.
        If cashDeskCodes Is Nothing Then
            txtResult.AppendText("Erreur de la base de données" + vbCrLf)
            cmdQuit.Enabled = True
            Exit Sub
        End If
        ' Snapshot of today's state files, taken before the orders are reset. It must follow
        ' getCashDeskCode because its folder depends on companyCode set there. It is Nothing when
        ' the folder does not exist.
        Dim cashStates As List(Of String) = getCashStates()


        '4 - on supprime les commandes en erreur dans le DORMEVO
        RestoreOrders(orders)

        'et on attend la confirmation
        While _step = 1
            ' Continue is re-enabled only when RestoreOrders commits. After a failure this loop
            ' keeps waiting, and the Quit button re-enabled by RestoreOrders ends the program.
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)
        End While

        '5 - on supprimes les fichiers
        deleteCash(cashStates, cashDeskCodes)

        cmdQuit.Enabled = True
    End Sub

#End Region

#Region "Récupère les commandes en erreur"
    ''' <summary>
    ''' The subquery keeps orders present in CurrentOrder but absent from SOCurrentOrder. Rows
    ''' without ExternalRef are left out because that reference is the key every later step filters
    ''' on.
    ''' </summary>
    Private Function GetEmptyOrders() As List(Of String)
        Dim orderReferences As New List(Of String)
        Dim OResult As GBasic.GMDBResultSet = Nothing
        Dim query As String = "SELECT ExternalRef FROM CurrentOrder"

        query += " WHERE Code NOT IN (SELECT Order_Code FROM SOCurrentOrder)"
        query += " AND ExternalRef IS NOT NULL"

        ' Returns Nothing rather than an empty list on failure, so the caller can tell a failed
        ' query from a clean database.
        If Not MyGGclient.GGC.ExecuteQueryWithResultNoNbr(query, OResult) Then Return Nothing

        Dim myExternal As GBasic.GBString

        While Not OResult.EOF
            myExternal = New GBasic.GBString
            myExternal.SQLToVB(OResult.rdoColumns("ExternalRef"))
            orderReferences.Add(myExternal.Value)

            OResult.MoveNext()
        End While

        Return orderReferences
    End Function
#End Region

#Region "Récupère le numéro de caisse liés aux commandes en erreurs"
    ''' <summary>
    ''' Looks up the GDta orders whose ConfirmationNumber equals one of the references and turns
    ''' each into a pattern. For example, company C1, user U2, model M3 and desk D4 give
    ''' "C1-U2-M3-D4". Orders whose partner or contract is not found are skipped, and each pattern
    ''' is kept once.
    ''' </summary>
    Private Function getCashDeskCode(ByVal orderRefs As List(Of String)) As List(Of String)
        ' on commence par récupérer les commandes (informations)
        Dim OResult As GBasic.GMDBResultSet = Nothing
        Dim query As String = "SELECT * FROM [Order]"
        query += " WHERE ConfirmationNumber IN ("
        Dim bFirst As Boolean = True

        ' The list is never empty here, because cmdBegin exits earlier otherwise. Two references
        ' therefore give "IN (a,b)", with each item passed through VBtoSQL and commas only from
        ' the second item on.
        For Each or_Ref As String In orderRefs
            If bFirst Then
                bFirst = False
            Else
                query += ","
            End If
            query += GBasic.GBString.VBtoSQL(or_Ref)
        Next
        query += ")"

        ' Nothing tells cmdBegin to stop before any change. An empty list instead means no desk
        ' resolved, so later no file can match.
        If Not GDta.GGDta.ExecuteQueryWithResultNoNbr(query, OResult) Then Return Nothing

        Dim Orders As New List(Of GOrder)

        While Not OResult.EOF
            Dim myO As New GOrder
            InitWithResult(OResult, myO)
            Orders.Add(myO)
            OResult.MoveNext()
        End While

        ' on a maintenant la liste des commandes en erreur
        ' pour chacune, on va recopier les informations

        Dim retour As New List(Of String)
        For Each curOrder As GOrder In Orders
            Dim cashDeskCode As String = String.Empty
            Dim cashDeskModelCode As String = String.Empty
            Dim userCode As String = String.Empty

            If GetCashStateCodes(curOrder, cashDeskCode, cashDeskModelCode, userCode) Then
                companyCode = curOrder.Contract_CompanyCode.Value
                'on ajoute le pattern à retourner
                Dim pattern As String = companyCode + "-" + userCode + "-" + cashDeskModelCode + "-" + cashDeskCode
                If Not retour.Contains(pattern) Then retour.Add(pattern)
            End If
        Next

        Return retour
    End Function

#End Region

#Region "récupére la liste des caisses présentes sur le disque"
    ''' <summary>
    ''' Lists bare file names in GPath\DB\companyCode\&lt;today as yyyyMMdd&gt;.
    ''' </summary>
    Private Function getCashStates() As List(Of String)
        Dim folder As String = IO.Path.Combine(MyGbasic.GB.GPath, "DB")
        folder = IO.Path.Combine(folder, companyCode)
        Dim today As String = Now.ToString("yyyyMMdd")
        folder = IO.Path.Combine(folder, today)
        If Not IO.Directory.Exists(folder) Then Return Nothing

        Dim files() As String = IO.Directory.GetFiles(folder)
        Dim pattern As String = folder

        Dim retour As New List(Of String)
        For Each current As String In files
            ' Each full path is the folder, one separator, then the name. Removing Length+1
            ' characters therefore leaves the file name; for a 20-character folder, 21 characters
            ' are stripped.
            Dim partName As String = current.Remove(0, (pattern.Length + 1))
            retour.Add(partName)
        Next

        Return retour
    End Function
#End Region

#Region "supprime les fichiers d'états générés"
    ''' <summary>
    ''' Deletes files in today's folder that were absent from the snapshot, or any file when there
    ''' was no snapshot, provided the path contains one of the patterns. An empty pattern list
    ''' deletes nothing.
    ''' </summary>
    Private Sub deleteCash(ByVal existingCashs As List(Of String), ByVal patterns As List(Of String))
        Dim folder As String = IO.Path.Combine(MyGbasic.GB.GPath, "DB")
        folder = IO.Path.Combine(folder, companyCode)
        Dim today As String = Now.ToString("yyyyMMdd")
        folder = IO.Path.Combine(folder, today)

        If IO.Directory.Exists(folder) Then
            Dim files() As String = IO.Directory.GetFiles(folder)
            Dim pattern As String = folder

            For Each current As String In files
                Dim partName As String = current.Remove(0, (pattern.Length + 1))
                If existingCashs Is Nothing OrElse Not existingCashs.Contains(partName) Then
                    For Each search As String In patterns
                        ' Plain substring test on the full path: a file goes when the
                        ' company-user-model-desk text appears anywhere in it.
                        If current.Contains(search) Then
                            'on supprime
                            txtResult.AppendText("Suppression de la position : " + current + vbCrLf)
                            ' current is already a rooted path, so Path.Combine returns it
                            ' unchanged.
                            IO.File.Delete(IO.Path.Combine(folder, current))
                        End If
                    Next
                End If
            Next
        End If
    End Sub
#End Region

#Region "Initialisation d'une commande depuis le résultat"
    ''' <summary>
    ''' Copies the named columns of the current row into the order's typed fields; the caller
    ''' advances the result set afterwards. DeliveryMode is assigned directly instead of through
    ''' SQLToVB.
    ''' </summary>
    Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByRef Order As GDta.GOrder)
        With Order
            .Partner_CompanyCode.SQLToVB(result.rdoColumns("Partner_CompanyCode").Value)
            .Partner_Code.SQLToVB(result.rdoColumns("Partner_Code").Value)
            .Contract_CompanyCode.SQLToVB(result.rdoColumns("Contract_CompanyCode").Value)
            .Contract_Code.SQLToVB(result.rdoColumns("Contract_Code").Value)
            .InternalRef.SQLToVB(result.rdoColumns("InternalRef").Value)
            .Contact_CompanyCode.SQLToVB(result.rdoColumns("Contact_CompanyCode").Value)
            .Contact_ContactID.SQLToVB(result.rdoColumns("Contact_ContactID").Value)
            .TicketSellerID.SQLToVB(result.rdoColumns("TicketSellerID").Value)
            .TicketSellerName.SQLToVB(result.rdoColumns("TicketSellerName").Value)
            .OrderDate.SQLToVB(result.rdoColumns("OrderDate").Value)
            .AccountingDate.SQLToVB(result.rdoColumns("AccountingDate").Value)
            .InsertDate.SQLToVB(result.rdoColumns("InsertDate").Value)
            .PaymentTransactionCode.SQLToVB(result.rdoColumns("PaymentTransactionCode").Value)
            .VoucherNumber.SQLToVB(result.rdoColumns("VoucherNumber").Value)
            .OrderID.SQLToVB(result.rdoColumns("OrderID").Value)
            .CanceledOrderId.SQLToVB(result.rdoColumns("CanceledOrderId").Value)
            .ConfirmationNumber.SQLToVB(result.rdoColumns("ConfirmationNumber").Value)
            .DeliveryMode = result.rdoColumns("DeliveryMode").Value
        End With
    End Sub

#End Region

#Region "récupération des codes caisses"
    ''' <summary>
    ''' Takes the desk and user codes from the order's partner and the desk model from its contract.
    ''' Returns False as soon as either lookup fails, and True only when both are found. After a
    ''' contract miss, the partner values are already written to the ByRef arguments and the caller
    ''' ignores them.
    ''' </summary>
    Private Function GetCashStateCodes(ByVal ST As GDta.GOrder, ByRef CashDeskCode As String, ByRef CashDeskModelCode As String, ByRef UserCode As String) As Boolean

        'Recopie du Partner
        Dim MyP As New GPartner
        Dim MyC As New GContract

        Dim Found As Boolean

        Found = MyP.Find(ST.Partner_CompanyCode, ST.Partner_Code)
        If Found Then
            CashDeskCode = MyP.CashDeskCode.Value
            UserCode = MyP.UserCode.Value
        Else
            Return False
        End If

        Found = MyC.Find(ST.Contract_CompanyCode, ST.Contract_Code)
        If Found Then
            CashDeskModelCode = MyC.CashDeskModelCode.Value
        Else
            Return False
        End If

        Return Found
    End Function
#End Region

#Region "Restoration des commandes"
    ''' <summary>
    ''' Runs the database half of the repair. Payments, then orders, are deleted inside the GGClient
    ''' transaction, and AccountingDate is then cleared inside a GDta transaction. A failure rolls
    ''' back what is open and re-enables Quit; only success enables Continue for the second
    ''' confirmation.
    ''' </summary>
    Private Sub RestoreOrders(ByVal orderRefs As List(Of String))
        Dim bOk As Boolean

        bOk = MyGGclient.GGC.BeginTransaction
        If Not bOk Then
            txtResult.AppendText("Erreur de la base de données" + vbCrLf)
            cmdQuit.Enabled = True
            Return
        End If

        '1- on suprime les payment
        txtResult.AppendText("Suppression des payments" + vbCrLf)
        ' Payments are removed first, while the CurrentOrder rows sharing their ExternalRef still
        ' exist.
        bOk = DelPayment(orderRefs)
        If bOk Then
            txtResult.AppendText("OK" + vbCrLf)
        Else
            txtResult.AppendText("Erreur de la base de données" + vbCrLf)
            MyGGclient.GGC.EndTransaction(False)
            cmdQuit.Enabled = True
            Return
        End If

        '2- on supprime les commandes
        txtResult.AppendText("Suppression des commandes" + vbCrLf)
        bOk = DelOrder(orderRefs)
        If bOk Then
            txtResult.AppendText("OK" + vbCrLf)
        Else
            txtResult.AppendText("Erreur de la base de données" + vbCrLf)
            MyGGclient.GGC.EndTransaction(False)
            cmdQuit.Enabled = True
            Return
        End If

        'on déflague les commandes sur GDta
        bOk = GDta.GGDta.BeginTransaction

        ' The GGClient transaction is still open at this point, so it is rolled back as well.
        If Not bOk Then
            txtResult.AppendText("Erreur de la base de données" + vbCrLf)
            MyGGclient.GGC.EndTransaction(False)
            cmdQuit.Enabled = True

            Return
        End If

        txtResult.AppendText("Déflagage des commandes" + vbCrLf)
        bOk = UnflagOrder(orderRefs)
        If bOk Then
            txtResult.AppendText("OK" + vbCrLf)
        Else
            txtResult.AppendText("Erreur de la base de données" + vbCrLf)
        End If

        ' Both transactions end with the same flag: committed together after a successful unflag
        ' and rolled back together otherwise, GDta first.
        GDta.GGDta.EndTransaction(bOk)
        MyGGclient.GGC.EndTransaction(bOk)

        If Not bOk Then
            txtResult.AppendText("L'opération a échoué, consultez les logs des BDD" + vbCrLf)

            cmdQuit.Enabled = True
        Else
            txtResult.AppendText(vbCrLf + vbCrLf)
            txtResult.AppendText("Intégrez les commandes en attente puis redémarrez le Web service DORMEVO" + vbCrLf)
            txtResult.AppendText(vbCrLf + vbCrLf)
            txtResult.AppendText("Cliquez sur le bouton continuer quand vous aurez fini" + vbCrLf)
            cmdContinue.Enabled = True
        End If
    End Sub

    Private Function DelPayment(ByVal orderRef As List(Of String)) As Boolean
        Dim query As String = "DELETE FROM EncashPaymentOrder"
        query += " WHERE ExternalRef IN ("
        Dim bFirst As Boolean = True

        For Each o As String In orderRef
            If bFirst Then
                bFirst = False
            Else
                query += ","
            End If
            query += GBasic.GBString.VBtoSQL(o)
        Next
        query += ")"

        ' The caller rolls back the open GGClient transaction when this returns False.
        Return MyGGclient.GGC.ExecuteQuery(query)
    End Function

    Private Function DelOrder(ByVal orderRef As List(Of String)) As Boolean
        Dim query As String = "DELETE FROM CurrentOrder"
        query += " WHERE ExternalRef IN ("
        Dim bFirst As Boolean = True

        For Each o As String In orderRef
            If bFirst Then
                bFirst = False
            Else
                query += ","
            End If
            query += GBasic.GBString.VBtoSQL(o)
        Next
        query += ")"
        Return MyGGclient.GGC.ExecuteQuery(query)
    End Function

    ''' <summary>
    ''' Sets AccountingDate to a null date, written in the SQL form for the GDta base type, on every
    ''' [Order] row with a matching ConfirmationNumber.
    ''' </summary>
    Private Function UnflagOrder(ByVal orderRef As List(Of String)) As Boolean
        Dim myDateNull As New GBasic.GBDate
        myDateNull.SetDateNull()

        Dim query As String = "UPDATE [Order] SET AccountingDate = " + myDateNull.DateVBtoSQL(GDta.GGDta.BaseType)
        query += " WHERE ConfirmationNumber IN ("
        Dim bFirst As Boolean = True

        For Each OR_Ref As String In orderRef
            If bFirst Then
                bFirst = False
            Else
                query += ","
            End If
            query += GBasic.GBString.VBtoSQL(OR_Ref)
        Next
        query += ")"

        Return GDta.GGDta.ExecuteQuery(query)
    End Function

#End Region

#Region "Affichage des commandes"
    Private Sub DisplayOrders(ByVal orderReferences As List(Of String))
        ' The count line comes first; the references follow six per line. With 8 references, the
        ' sixth ends the first line, and the seventh and eighth follow on the next line, each
        ' trailed by ", ".
        txtResult.AppendText("Il y a " + CStr(orderReferences.Count) + " commandes en erreur" + vbCrLf)

        Dim count As Integer = 0
        For Each current As String In orderReferences
            txtResult.AppendText(current)
            count += 1
            If (count Mod 6) = 0 Then
                txtResult.AppendText(vbCrLf)
            Else
                txtResult.AppendText(", ")
            End If
        Next

        txtResult.AppendText(vbCrLf + vbCrLf)
        txtResult.AppendText("Arretez le web service DORMEVO et intégrez les commandes en attente" + vbCrLf)
        txtResult.AppendText(vbCrLf + vbCrLf)
        txtResult.AppendText("Cliquez sur le bouton continuer quand vous aurez fini" + vbCrLf)

        ' Shown and enabled here for the first confirmation, which moves _step from 0 to 1.
        cmdContinue.Visible = True
        cmdContinue.Enabled = True
    End Sub
#End Region

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        ' Disabling the button right away means each click advances exactly one stage.
        ' RestoreOrders re-enables it for the second stage.
        _step += 1

        cmdContinue.Enabled = False
    End Sub


End Class
