' Maps resources, customers, reservations and the ResourceReservation links between them onto
' database rows by building SQL text and running it through MDB, and answers availability
' questions over those rows. Every write method takes a GCommit flag: it either wraps its
' statements in its own MDB transaction or runs them inside whatever transaction the caller
' already holds. Each write returns a Boolean and, on failure, fills GGRI.Error_Renamed with the
' class, method and key. Lookups come in two shapes: single-row finds that open, read and close a
' local result set, and FindFirst/FindNext pairs that keep an open cursor in one of the class
' fields between calls. The Init routines copy one row into an object and serve both shapes, so
' their column names bind every SELECT that feeds them, while the availability checks compare
' reservation periods against given dates.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GData

''' <summary>
''' Holds no state besides five result-set cursors, so one instance runs at most one walk per cursor
''' at a time.
''' </summary>
Public Class GMGResource

   ''' <summary>
   ''' Cursor for FindFirstResource and FindNextResource; FindFirstResource replaces it, and
   ''' FindNextResource closes it at EOF, after which a new walk must start with FindFirstResource.
   ''' </summary>
   Private ResourceResult As GMDBResultSet
   ''' <summary>
   ''' Cursor over top-level customers, those with both RefCustomer columns NULL, used by
   ''' FindFirstCustomer and FindNextCustomer.
   ''' </summary>
   Private CustomerResult As GMDBResultSet
   ''' <summary>
   ''' Separate cursor for referenced customers, so a
   ''' FindFirstCustomerReferenced/FindNextCustomerReferenced walk can run inside a
   ''' FindFirstCustomer/FindNextCustomer walk without disturbing it.
   ''' </summary>
   Private CustomerRefResult As GMDBResultSet
   ''' <summary>
   ''' Filled by both FindFirstReservation and FindFirstReservationInRefPeriod and advanced by
   ''' FindNextReservation and FindnextReservationInRefPeriod, so starting either walk abandons the
   ''' other and each Next call must follow the First call that opened the matching query.
   ''' </summary>
   Private ReservationResult As GMDBResultSet
   ''' <summary>
   ''' Cursor for FindFirstReservationResource and FindNextReservationResource.
   ''' </summary>
   Private ReservationResourceResult As GMDBResultSet
   
   ''' <summary>
   ''' Inserts one Resource row and returns False if the transaction could not be opened or the
   ''' insert failed.
   ''' </summary>
   Function AddNewResource(ByRef Resource As GResource, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = " INSERT INTO Resource (CompanyCode,Code,Label,MinSize,MaxSize,MotherResource_Code,"
      SQLQuery = SQLQuery & "MotherResource_CompanyCode,Calendar_Code,Ticket_Code,Ticket_MinUnit,Color)"
      SQLQuery = SQLQuery & " VALUES ("
      ' String fields go through VBtoSQL to become SQL literal text, while MinSize, MaxSize,
      ' TicketMinUnit and Color are written with CStr and so appear as bare numbers.
      SQLQuery = SQLQuery & Resource.CompanyCode.VBtoSQL
      SQLQuery = SQLQuery & "," & Resource.Code.VBtoSQL
      SQLQuery = SQLQuery & "," & Resource.Label.VBtoSQL
      SQLQuery = SQLQuery & "," & CStr(Resource.MinSize)
      SQLQuery = SQLQuery & "," & CStr(Resource.MaxSize)
      SQLQuery = SQLQuery & "," & Resource.MotherResource_Code.VBtoSQL
      SQLQuery = SQLQuery & "," & Resource.MotherResource_CompanyCode.VBtoSQL
      SQLQuery = SQLQuery & "," & Resource.CalendarCode.VBtoSQL
      SQLQuery = SQLQuery & "," & Resource.TicketCode.VBtoSQL
      SQLQuery = SQLQuery & "," & CStr(Resource.TicketMinUnit)
      SQLQuery = SQLQuery & "," & CStr(Resource.Color)
      SQLQuery = SQLQuery & ")"
      ' With GCommit True the insert gets its own transaction and EndTransaction receives the
      ' outcome; with GCommit False nothing is opened or ended here, so the caller can group
      ' several writes into one transaction. Every write method below follows the same pattern.
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      ' Only Class, Method and Info are set on the shared error record here, whereas the Find
      ' methods fill it through Init with an error code.
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "AddNewResource"
            .Info = Resource.CompanyCode.Value & "-" & Resource.Code.Value
         End With
      End If
      AddNewResource = Success
      
   End Function
   
   ''' <summary>
   ''' Inserts a Customer row; its two RefCustomer columns decide which lookups see it, since
   ''' FindFirstCustomer and DeleteAllCR require both to be NULL while FindFirstCustomerReferenced
   ''' and DeleteAllCustomerOfCR match on them.
   ''' </summary>
   Function AddNewCustomer(ByRef Customer As GCustomer, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = " INSERT INTO Customer (CompanyCode,Code,Label,RefCustomer_Code,RefCustomer_CompanyCode)"
      SQLQuery = SQLQuery & " VALUES ("
      SQLQuery = SQLQuery & Customer.CompanyCode.VBtoSQL
      SQLQuery = SQLQuery & "," & Customer.Code.VBtoSQL
      SQLQuery = SQLQuery & "," & Customer.Label.VBtoSQL
      SQLQuery = SQLQuery & "," & Customer.RefCustomer_Code.VBtoSQL
      SQLQuery = SQLQuery & "," & Customer.RefCustomer_CompanyCode.VBtoSQL
      SQLQuery = SQLQuery & ")"
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "AddNewCustomer"
            .Info = Customer.CompanyCode.Value & "-" & Customer.Code.Value
         End With
      End If
      AddNewCustomer = Success
      
   End Function
   
   ''' <summary>
   ''' Inserts a Reservation row keyed by CompanyCode and the InternalRef already held by the
   ''' object; nothing here generates the key. A reservation can hang under another one through
   ''' Reservation_CompanyCode and Reservation_InternalRef.
   ''' </summary>
   Function AddNewReservation(ByRef Reservation As GReservation, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = " INSERT INTO Reservation (CompanyCode,InternalRef,Customer_Code,"
      SQLQuery = SQLQuery & "StartDate,EndDate,GroupNumber,Reservation_CompanyCode,Reservation_InternalRef,Invoice_Code)"
      SQLQuery = SQLQuery & " VALUES ("
      SQLQuery = SQLQuery & Reservation.CompanyCode.VBtoSQL
      ' InternalRef is a number concatenated directly, so it reaches the SQL without quoting.
      SQLQuery = SQLQuery & "," & Reservation.InternalRef
      SQLQuery = SQLQuery & "," & Reservation.Customer_Code.VBtoSQL
      ' Dates are formatted according to MDB.BaseType, unlike the availability checks below, which
      ' always format for the ESQLServer driver type.
      SQLQuery = SQLQuery & "," & Reservation.StartDate.DateTimeVBtoSQL(MDB.BaseType)
      SQLQuery = SQLQuery & "," & Reservation.EndDate.DateTimeVBtoSQL(MDB.BaseType)
      SQLQuery = SQLQuery & "," & CStr(Reservation.GroupNumber.Value)
      SQLQuery = SQLQuery & "," & Reservation.Reservation_CompanyCode.VBtoSQL
      ' Zero stands for "no parent reservation" and is stored as NULL, and InitReservation turns
      ' NULL back into 0, so the convention survives a round trip; for example, a top-level
      ' reservation with Reservation_InternalRef 0 inserts NULL and reads back as 0.
      If Reservation.Reservation_InternalRef = 0 Then
         SQLQuery = SQLQuery & ",NULL"
      Else
         SQLQuery = SQLQuery & "," & Reservation.Reservation_InternalRef
      End If
      ' Invoice_Code is always inserted as NULL, and no method of this class sets it afterwards.
      SQLQuery = SQLQuery & ",NULL"
      SQLQuery = SQLQuery & ")"
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "AddNewReservation"
            .Info = Reservation.CompanyCode.Value & "-" & Reservation.Customer_Code.Value
         End With
      End If
      AddNewReservation = Success
      
   End Function
   ''' <summary>
   ''' Links a resource to a reservation by inserting a ResourceReservation row. CompanyCode is
   ''' taken from the resource, not the reservation, so both must belong to the same company for the
   ''' joins elsewhere (RR.CompanyCode = R.CompanyCode) to find the link.
   ''' </summary>
   Function AddNewLinkResource(ByRef Reservation As GReservation, ByRef Resource As GResource, ByRef PeopleNumber As GBInteger, ByRef GuideNumber As GBInteger, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = " INSERT INTO ResourceReservation (CompanyCode,Resource_Code,Reservation_InternalRef,"
      SQLQuery = SQLQuery & "PeopleNumber,GuideNumber)"
      SQLQuery = SQLQuery & " VALUES ("
      SQLQuery = SQLQuery & Resource.CompanyCode.VBtoSQL
      SQLQuery = SQLQuery & "," & Resource.Code.VBtoSQL
      SQLQuery = SQLQuery & "," & Reservation.InternalRef
      ' PeopleNumber is the figure that ResourceOccupedWithCapacity later sums per resource and
      ' instant.
      SQLQuery = SQLQuery & "," & PeopleNumber.VBtoSQL
      SQLQuery = SQLQuery & "," & GuideNumber.VBtoSQL
      SQLQuery = SQLQuery & ")"
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "AddNewLinkResourceReservation"
            .Info = Resource.CompanyCode.Value & "-" & Resource.Code.Value
         End With
      End If
      AddNewLinkResource = Success
      
   End Function
   
   ''' <summary>
   ''' Removes every ResourceReservation link of one reservation and leaves the Reservation row
   ''' itself in place.
   ''' </summary>
   Function DeleteAllResource(ByRef Reservation As GReservation, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         SQLQuery = " DELETE FROM ResourceReservation "
         ' VBtoSQLEgal supplies the comparison and the value together, which is why the column
         ' name is followed directly by it with no "=", while numeric keys such as InternalRef get
         ' an explicit "=".
         SQLQuery = SQLQuery & " WHERE CompanyCode" & Reservation.CompanyCode.VBtoSQLEgal
         SQLQuery = SQLQuery & " AND Reservation_InternalRef=" & Reservation.InternalRef
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "DeleteAllResource"
            .Info = Reservation.CompanyCode.Value & " " & Reservation.Customer_Code.Value
         End With
      End If
      DeleteAllResource = Success
      
   End Function
   
   ''' <summary>
   ''' Rewrites every non-key column of the Resource row matched by CompanyCode and Code; the key
   ''' columns cannot be changed through this method.
   ''' </summary>
   Function UpdateResource(ByRef Resource As GResource, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "UPDATE Resource SET"
      SQLQuery = SQLQuery & " Label = " & Resource.Label.VBtoSQL
      SQLQuery = SQLQuery & ", MinSize = " & CStr(Resource.MinSize)
      SQLQuery = SQLQuery & ", MaxSize = " & CStr(Resource.MaxSize)
      SQLQuery = SQLQuery & ", MotherResource_Code = " & Resource.MotherResource_Code.VBtoSQL
      SQLQuery = SQLQuery & ", MotherResource_CompanyCode = " & Resource.MotherResource_CompanyCode.VBtoSQL
      SQLQuery = SQLQuery & ", Calendar_Code = " & Resource.CalendarCode.VBtoSQL
      SQLQuery = SQLQuery & ", Ticket_Code = " & Resource.TicketCode.VBtoSQL
      SQLQuery = SQLQuery & ", Ticket_MinUnit = " & CStr(Resource.TicketMinUnit)
      SQLQuery = SQLQuery & ", Color = " & CStr(Resource.Color)
      SQLQuery = SQLQuery & " WHERE CompanyCode" & Resource.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Code" & Resource.Code.VBtoSQLEgal
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "UpdateResource"
            .Info = Resource.CompanyCode.Value & "-" & Resource.Code.Value
         End With
      End If
      UpdateResource = Success
      
   End Function
   
   ''' <summary>
   ''' Updates Label and the two RefCustomer columns of the customer matched by CompanyCode and
   ''' Code; changing the references moves the customer between the top-level and the referenced
   ''' lookups.
   ''' </summary>
   Function UpdateCustomer(ByRef Customer As GCustomer, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "UPDATE Customer SET"
      SQLQuery = SQLQuery & " Label = " & Customer.Label.VBtoSQL
      SQLQuery = SQLQuery & ", RefCustomer_Code = " & Customer.RefCustomer_Code.VBtoSQL
      SQLQuery = SQLQuery & ", RefCustomer_CompanyCode = " & Customer.RefCustomer_CompanyCode.VBtoSQL
      SQLQuery = SQLQuery & " WHERE CompanyCode" & Customer.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Code" & Customer.Code.VBtoSQLEgal
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "UpdateCustomer"
            .Info = Customer.CompanyCode.Value & "-" & Customer.Code.Value
         End With
      End If
      UpdateCustomer = Success
      
   End Function
   
   ''' <summary>
   ''' Updates the customer, the period and the group size of the reservation matched by CompanyCode
   ''' and InternalRef; the parent link columns keep their inserted values.
   ''' </summary>
   Function UpdateReservation(ByRef Reservation As GReservation, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "UPDATE Reservation SET"
      SQLQuery = SQLQuery & " Customer_Code=" & Reservation.Customer_Code.VBtoSQL
      SQLQuery = SQLQuery & ", StartDate=" & Reservation.StartDate.DateTimeVBtoSQL(MDB.BaseType)
      SQLQuery = SQLQuery & ", EndDate=" & Reservation.EndDate.DateTimeVBtoSQL(MDB.BaseType)
      SQLQuery = SQLQuery & ", GroupNumber=" & CStr(Reservation.GroupNumber.Value)
      SQLQuery = SQLQuery & " WHERE CompanyCode" & Reservation.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND InternalRef=" & Reservation.InternalRef
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "UpdateReservation"
            .Info = Reservation.CompanyCode.Value & "-" & Reservation.Customer_Code.Value
         End With
      End If
      UpdateReservation = Success
      
   End Function
   
   ''' <summary>
   ''' Deletes only the Resource row matched by CompanyCode and Code; its ResourceReservation links
   ''' and the resources whose MotherResource_Code points at it are not touched here.
   ''' </summary>
   Function DeleteResource(ByRef Resource As GResource, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "DELETE FROM Resource"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & Resource.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Code" & Resource.Code.VBtoSQLEgal
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "DeleteResource"
            .Info = Resource.CompanyCode.Value & "-" & Resource.Code.Value
         End With
      End If
      DeleteResource = Success
      
   End Function
   
   ''' <summary>
   ''' Deletes only the Customer row; reservations that carry its code stay, and DeleteAllCR and
   ''' DeleteAllCustomerOfCR are the methods that remove reservations by customer.
   ''' </summary>
   Function DeleteCustomer(ByRef Customer As GCustomer, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "DELETE FROM Customer"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & Customer.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Code" & Customer.Code.VBtoSQLEgal
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "DeleteCustomer"
            .Info = Customer.CompanyCode.Value & "-" & Customer.Code.Value
         End With
      End If
      DeleteCustomer = Success
      
   End Function
   
   ''' <summary>
   ''' Removes a reservation, its one level of child reservations (rows whose
   ''' Reservation_CompanyCode and Reservation_InternalRef point at it) and the ResourceReservation
   ''' links of both, in four statements that stop at the first failure.
   ''' </summary>
   Function DeleteReservation(ByRef Reservation As GReservation, ByRef GCommit As Boolean) As Boolean
      
      Dim SQLQuery As String
      Dim Success As Boolean
      
      Success = True
      ' The transaction is opened before any SQL is built, and each of the four statements below
      ' runs only while Success is still True, so a failed BeginTransaction skips all of them.
      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      ' Step one removes the links of the child reservations. Its subquery finds those children
      ' through the Reservation table, so it must run before step two deletes them; run later, it
      ' would match nothing and leave their links behind.
      SQLQuery = "DELETE FROM ResourceReservation WHERE CompanyCode" & Reservation.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Reservation_InternalRef IN"
      SQLQuery = SQLQuery & " (SELECT Reservation.InternalRef FROM ResourceReservation,Reservation"
      SQLQuery = SQLQuery & " WHERE Reservation.Reservation_CompanyCode" & Reservation.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Reservation.Reservation_InternalRef=" & CStr(Reservation.InternalRef)
      SQLQuery = SQLQuery & " AND Reservation.CompanyCode=ResourceReservation.CompanyCode"
      SQLQuery = SQLQuery & " AND Reservation.InternalRef=ResourceReservation.Reservation_InternalRef)"
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      ' Step two deletes the child reservations themselves, matched on their parent columns.
      SQLQuery = "DELETE  FROM Reservation"
      SQLQuery = SQLQuery & " WHERE Reservation.Reservation_CompanyCode" & Reservation.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Reservation.Reservation_InternalRef=" & Reservation.InternalRef
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      ' Step three removes this reservation's own links with the same statement DeleteAllResource
      ' runs.
      SQLQuery = "DELETE  FROM ResourceReservation"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & Reservation.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Reservation_InternalRef=" & Reservation.InternalRef
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      ' Step four deletes the reservation row last, once no link refers to it. For example, with
      ' reservation 10 whose child 11 is linked to two resources: step one removes 11's two links,
      ' step two removes 11, step three removes 10's links, and step four removes 10.
      SQLQuery = "DELETE FROM Reservation"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & Reservation.CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND InternalRef=" & Reservation.InternalRef
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "DeleteReservation"
            .Info = Reservation.CompanyCode.Value & "-" & Reservation.Customer_Code.Value
         End With
      End If
      DeleteReservation = Success
      
   End Function

   ''' <summary>
   ''' Deletes, for one company, every reservation whose customer is top-level (both RefCustomer
   ''' columns NULL), leaving their ResourceReservation links in place. The "DELETE Reservation.*
   ''' FROM" form names which table of the two-table join loses rows.
   ''' </summary>
   Function DeleteAllCR(ByRef CompanyCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean

      Dim SQLQuery As String
      Dim Success As Boolean

      Success = True

      SQLQuery = "DELETE Reservation.*"
      SQLQuery = SQLQuery & " FROM Reservation,Customer"
      SQLQuery = SQLQuery & " WHERE Reservation.CompanyCode=Customer.CompanyCode"
      SQLQuery = SQLQuery & " AND Reservation.Customer_Code=Customer.Code"
      SQLQuery = SQLQuery & " AND Customer.RefCustomer_Code IS NULL"
      SQLQuery = SQLQuery & " AND Customer.RefCustomer_CompanyCode IS NULL"
      SQLQuery = SQLQuery & " AND Reservation.CompanyCode" & CompanyCode.VBtoSQLEgal

      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "DeleteAllCR"
            .Info = CompanyCode.Value
         End With
      End If
      DeleteAllCR = Success

   End Function

   ''' <summary>
   ''' Deletes the reservations of every customer in one company whose RefCustomer_Code matches
   ''' CustomerCode; RefCustomer_CompanyCode is not part of the filter, and the ResourceReservation
   ''' links stay.
   ''' </summary>
   Function DeleteAllCustomerOfCR(ByRef CompanyCode As GBString, ByRef CustomerCode As GBString, ByRef GCommit As Boolean) As Boolean

      Dim SQLQuery As String
      Dim Success As Boolean

      Success = True
      SQLQuery = "DELETE Reservation.*"
      SQLQuery = SQLQuery & " FROM Reservation,Customer"
      SQLQuery = SQLQuery & " WHERE Reservation.CompanyCode=Customer.CompanyCode"
      SQLQuery = SQLQuery & " AND Reservation.Customer_Code=Customer.Code"
      SQLQuery = SQLQuery & " AND Reservation.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Customer.RefCustomer_Code" & CustomerCode.VBtoSQLEgal

      If GCommit Then
         Success = MDB.BeginTransaction
      End If
      If Success Then
         Success = MDB.ExecuteQuery(SQLQuery)
      End If
      If GCommit Then
         Call MDB.EndTransaction(Success)
      End If
      If Not Success Then
         With GGRI.Error_Renamed
            .Class = "GMGResource"
            .Method = "DeleteAllCustomerOfCR"
            .Info = CompanyCode.Value & " - " & CustomerCode.Value
         End With
      End If
      DeleteAllCustomerOfCR = Success

   End Function

   ''' <summary>
   ''' Opens ResourceResult over every resource of the company and loads the first row into
   ''' Resource, with later rows coming from FindNextResource; zero rows close the cursor and return
   ''' False.
   ''' </summary>
   Function FindFirstResource(ByRef CompanyCode As GBasic.GBString, ByRef Resource As GResource) As Boolean
      
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean

      Success = True
      SQLQuery = "SELECT CompanyCode,Code,Label,MinSize,MaxSize,MotherResource_Code,"
      SQLQuery = SQLQuery & "MotherResource_CompanyCode,Calendar_Code,Ticket_Code,Ticket_MinUnit,Color"
      SQLQuery = SQLQuery & " FROM Resource"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      Success = MDB.ExecuteQueryWithResult(SQLQuery, ResourceResult, ReturnValue)
      If ReturnValue = 0 Then
         ResourceResult.Close()
         Success = False
      Else
         Call InitResource(ResourceResult, Resource)
      End If
      FindFirstResource = Success

   End Function
   
   ''' <summary>
   ''' Advances the cursor opened by FindFirstResource; reaching EOF closes it and returns False
   ''' without touching Resource, so the last object loaded keeps its values. FindNextCustomer,
   ''' FindNextCustomerReferenced, FindNextReservation and FindNextReservationResource repeat this
   ''' shape on their own cursors.
   ''' </summary>
   Function FindNextResource(ByRef Resource As GResource) As Boolean
      
      Dim Success As Boolean
      
      Success = True
      ResourceResult.MoveNext()
      If ResourceResult.EOF Then
         ResourceResult.Close()
         Success = False
      End If
      If Success Then
         Call InitResource(ResourceResult, Resource)
      End If
      FindNextResource = Success
      
   End Function
   
   ''' <summary>
   ''' Loads one resource by its full key through a local result set, so a FindFirstResource walk in
   ''' progress is not disturbed. Exactly one row is required; zero or several rows record
   ''' EFindResource and return False.
   ''' </summary>
   Function FindResource(ByRef CompanyCode As GBasic.GBString, ByRef Code As GBasic.GBString, ByRef Resource As GResource) As Boolean
      
      Dim MyResult As GMDBResultSet
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "SELECT CompanyCode,Code,Label,MinSize,MaxSize,MotherResource_Code,"
      SQLQuery = SQLQuery & "MotherResource_CompanyCode,Calendar_Code,Ticket_Code,Ticket_MinUnit,Color"
      SQLQuery = SQLQuery & " FROM Resource"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Code" & Code.VBtoSQLEgal
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, ReturnValue)
      If Success Then
         If ReturnValue <> 1 Then
            ' Every Init call in this class passes MMessage, 4 and EErrorFatal; only the error
            ' code, the method name and the key text vary.
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindResource, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindResource", CompanyCode.Value, "", 0, "")
            Success = False
         Else
            Call InitResource(MyResult, Resource)
         End If
      End If
      ' The local result set is closed on every path, whether or not a row was read.
      MyResult.Close()
      FindResource = Success
      
   End Function
   
   ''' <summary>
   ''' Starts a walk over the company's top-level customers, those with both RefCustomer columns
   ''' NULL; customers that reference another one are reached through FindFirstCustomerReferenced
   ''' instead.
   ''' </summary>
   Function FindFirstCustomer(ByRef CompanyCode As GBasic.GBString, ByRef Customer As GCustomer) As Boolean
      
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean
      
      Success = True
      SQLQuery = " SELECT CompanyCode,Code,Label,RefCustomer_Code,RefCustomer_CompanyCode"
      SQLQuery = SQLQuery & " FROM Customer"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND RefCustomer_Code IS NULL"
      SQLQuery = SQLQuery & " AND RefCustomer_CompanyCode IS NULL"
      Success = MDB.ExecuteQueryWithResult(SQLQuery, CustomerResult, ReturnValue)
      If ReturnValue = 0 Then
         CustomerResult.Close()
         Success = False
      Else
         Call InitCustomer(CustomerResult, Customer)
      End If
      FindFirstCustomer = Success
      
   End Function
   
   Function FindNextCustomer(ByRef Customer As GCustomer) As Boolean
      
      Dim Success As Boolean
      
      Success = True
      CustomerResult.MoveNext()
      If CustomerResult.EOF Then
         CustomerResult.Close()
         Success = False
      End If
      If Success Then
         Call InitCustomer(CustomerResult, Customer)
      End If
      FindNextCustomer = Success
      
   End Function
   
   ''' <summary>
   ''' Starts a walk over the customers of a company that reference the given customer by both its
   ''' code and its company code. It uses CustomerRefResult, so it can be nested inside a top-level
   ''' customer walk.
   ''' </summary>
   Function FindFirstCustomerReferenced(ByRef CompanyCode As GBasic.GBString, ByRef RefCustCode As GBasic.GBString, ByRef RefCustCompanyCode As GBasic.GBString, ByRef Customer As GCustomer) As Boolean
      
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean
      
      Success = True
      SQLQuery = " SELECT CompanyCode,Code,Label,RefCustomer_Code,RefCustomer_CompanyCode"
      SQLQuery = SQLQuery & " FROM Customer"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND RefCustomer_Code" & RefCustCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND RefCustomer_CompanyCode" & RefCustCompanyCode.VBtoSQLEgal
      Success = MDB.ExecuteQueryWithResult(SQLQuery, CustomerRefResult, ReturnValue)
      If ReturnValue = 0 Then
         CustomerRefResult.Close()
         Success = False
      Else
         Call InitCustomer(CustomerRefResult, Customer)
      End If
      FindFirstCustomerReferenced = Success
      
   End Function
   
   Function FindNextCustomerReferenced(ByRef Customer As GCustomer) As Boolean
      
      Dim Success As Boolean
      
      Success = True
      CustomerRefResult.MoveNext()
      If CustomerRefResult.EOF Then
         CustomerRefResult.Close()
         Success = False
      End If
      If Success Then
         Call InitCustomer(CustomerRefResult, Customer)
      End If
      FindNextCustomerReferenced = Success
      
   End Function
   
   ''' <summary>
   ''' Loads one customer by CompanyCode and Code; any row count other than one records
   ''' EFindCustomer and returns False.
   ''' </summary>
   Function FindCustomer(ByRef CompanyCode As GBasic.GBString, ByRef Code As GBasic.GBString, ByRef Customer As GCustomer) As Boolean
      
      Dim MyResult As GMDBResultSet
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "SELECT CompanyCode,Code,Label,RefCustomer_Code,RefCustomer_CompanyCode"
      SQLQuery = SQLQuery & " FROM Customer"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Code" & Code.VBtoSQLEgal
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, ReturnValue)
      If Success Then
         If ReturnValue <> 1 Then
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindCustomer, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindCustomer", CompanyCode.Value, "", 0, "")
            Success = False
         Else
            Call InitCustomer(MyResult, Customer)
         End If
      End If
      MyResult.Close()
      FindCustomer = Success
      
   End Function
   
   ''' <summary>
   ''' Advances ReservationResult. It pairs with FindFirstReservation, but it also moves a cursor
   ''' opened by FindFirstReservationInRefPeriod, and in that case it skips that method's period
   ''' test.
   ''' </summary>
   Function FindNextReservation(ByRef Reservation As GReservation) As Boolean
      
      Dim Success As Boolean
      
      Success = True
      ReservationResult.MoveNext()
      If ReservationResult.EOF Then
         ReservationResult.Close()
         Success = False
      End If
      If Success Then
         Call InitReservation(ReservationResult, Reservation)
      End If
      FindNextReservation = Success
      
   End Function
   
   ''' <summary>
   ''' Advances ReservationResourceResult, which FindFirstReservationResource opened with exactly
   ''' the reservation columns InitReservation reads.
   ''' </summary>
   Function FindNextReservationResource(ByRef Reservation As GReservation) As Boolean
      
      Dim Success As Boolean
      
      Success = True
      ReservationResourceResult.MoveNext()
      If ReservationResourceResult.EOF Then
         ReservationResourceResult.Close()
         Success = False
      End If
      If Success Then
         Call InitReservation(ReservationResourceResult, Reservation)
      End If
      FindNextReservationResource = Success
      
   End Function
   
   ''' <summary>
   ''' Loads one reservation by CompanyCode and InternalRef; any row count other than one records
   ''' EFindReservation and returns False.
   ''' </summary>
   Function FindReservation(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As Double, ByRef Reservation As GReservation) As Boolean
      
      Dim MyResult As GMDBResultSet
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "SELECT CompanyCode,InternalRef,Customer_Code,StartDate,EndDate,GroupNumber,Reservation_CompanyCode,Reservation_InternalRef"
      SQLQuery = SQLQuery & " FROM Reservation"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND InternalRef=" & InternalRef
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, ReturnValue)
      If Success Then
         If ReturnValue <> 1 Then
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindReservation, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindReservation", CompanyCode.Value, "", 0, "")
            Success = False
         Else
            Call InitReservation(MyResult, Reservation)
         End If
      End If
      MyResult.Close()
      FindReservation = Success
      
   End Function

   ''' <summary>
   ''' Starts a walk over the child reservations of a given reservation, matching rows on
   ''' Reservation_CompanyCode and Reservation_InternalRef rather than on their own key; for
   ''' example, CompanyCode X and InternalRef 10 return every reservation of X whose parent is 10.
   ''' </summary>
   Function FindFirstReservation(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As Double, ByRef Reservation As GReservation) As Boolean

      Dim SQLQuery As String
      Dim NbRows As Integer
      Dim Success As Boolean

      Success = True
      SQLQuery = "SELECT CompanyCode,InternalRef,Customer_Code,StartDate,EndDate,"
      SQLQuery = SQLQuery & "GroupNumber,Reservation_CompanyCode,Reservation_InternalRef"
      SQLQuery = SQLQuery & " FROM Reservation"
      SQLQuery = SQLQuery & " WHERE Reservation_CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND Reservation_InternalRef=" & InternalRef
      Success = MDB.ExecuteQueryWithResult(SQLQuery, ReservationResult, NbRows)
      If Success Then
         If NbRows = 0 Then
            ReservationResult.Close()
            Success = False
         Else
            Call InitReservation(ReservationResult, Reservation)
         End If
      End If
      FindFirstReservation = Success

   End Function

   ''' <summary>
   ''' Starts a walk over the reservations of a company that ResourceReservation links to
   ''' Resource_Code, limited to one level of the reservation tree.
   ''' </summary>
   Function FindFirstReservationResource(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As Double, ByRef Resource_Code As GBasic.GBString, ByRef Reservation As GReservation) As Boolean

      Dim SQLQuery As String
      Dim NbRows As Integer
      Dim Success As Boolean

      Success = True
      SQLQuery = "SELECT R.CompanyCode,R.InternalRef,R.Customer_Code,R.StartDate,R.EndDate,"
      SQLQuery = SQLQuery & "R.GroupNumber,R.Reservation_CompanyCode,R.Reservation_InternalRef"
      SQLQuery = SQLQuery & " FROM Reservation AS R, ResourceReservation AS RR"
      SQLQuery = SQLQuery & " WHERE R.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND RR.CompanyCode=R.CompanyCode"
      SQLQuery = SQLQuery & " AND RR.Reservation_InternalRef=R.InternalRef"
      SQLQuery = SQLQuery & " AND RR.Resource_Code" & Resource_Code.VBtoSQLEgal
      ' InternalRef 0 selects top-level reservations whose parent columns are both NULL, and any
      ' other value selects the children of that reservation in the same company; for example, 10
      ' returns the linked reservations whose Reservation_InternalRef is 10.
      If InternalRef = 0 Then
         SQLQuery = SQLQuery & " AND R.Reservation_InternalRef IS NULL"
         SQLQuery = SQLQuery & " AND R.Reservation_CompanyCode IS NULL"
      Else
         SQLQuery = SQLQuery & " AND R.Reservation_InternalRef=" & InternalRef
         SQLQuery = SQLQuery & " AND R.Reservation_CompanyCode" & CompanyCode.VBtoSQLEgal
      End If
      Success = MDB.ExecuteQueryWithResult(SQLQuery, ReservationResourceResult, NbRows)
      If Success Then
         If NbRows = 0 Then
            ReservationResourceResult.Close()
            Success = False
         Else
            Call InitReservation(ReservationResourceResult, Reservation)
         End If
      End If
      FindFirstReservationResource = Success

   End Function

   ''' <summary>
   ''' Copies the current row into Resource by column name, so every query that feeds it must select
   ''' all eleven Resource columns under these names. String fields go through SQLToVB, while
   ''' numeric ones are assigned straight from the column value under Option Strict Off.
   ''' </summary>
   Sub InitResource(ByRef myResult As GMDBResultSet, ByRef Resource As GResource)
      
      Resource.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
      Resource.Code.SQLToVB(myResult.rdoColumns("Code").Value)
      Resource.Label.SQLToVB(myResult.rdoColumns("Label").Value)
      Resource.MinSize = myResult.rdoColumns("MinSize").Value
      Resource.MaxSize = myResult.rdoColumns("MaxSize").Value
      Resource.MotherResource_Code.SQLToVB(myResult.rdoColumns("MotherResource_Code").Value)
      Resource.MotherResource_CompanyCode.SQLToVB(myResult.rdoColumns("MotherResource_CompanyCode").Value)
      Resource.CalendarCode.SQLToVB(myResult.rdoColumns("Calendar_Code").Value)
      Resource.TicketCode.SQLToVB(myResult.rdoColumns("Ticket_Code").Value)
      Resource.TicketMinUnit = myResult.rdoColumns("Ticket_MinUnit").Value
      Resource.Color = myResult.rdoColumns("Color").Value
      
   End Sub
   
   ''' <summary>
   ''' Copies the five customer columns of the current row, the same five every customer query in
   ''' this class selects.
   ''' </summary>
   Sub InitCustomer(ByRef myResult As GMDBResultSet, ByRef Customer As GCustomer)
      
      Customer.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
      Customer.Code.SQLToVB(myResult.rdoColumns("Code").Value)
      Customer.Label.SQLToVB(myResult.rdoColumns("Label").Value)
      Customer.RefCustomer_Code.SQLToVB(myResult.rdoColumns("RefCustomer_Code").Value)
      Customer.RefCustomer_CompanyCode.SQLToVB(myResult.rdoColumns("RefCustomer_CompanyCode").Value)
      
   End Sub
   
   ''' <summary>
   ''' Copies the eight reservation columns. The joined queries select R.CompanyCode and so on, and
   ''' these come back under the plain column names read here.
   ''' </summary>
   Sub InitReservation(ByRef myResult As GMDBResultSet, ByRef Reservation As GReservation)
      
      Reservation.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
      Reservation.InternalRef = myResult.rdoColumns("InternalRef").Value
      Reservation.Customer_Code.SQLToVB(myResult.rdoColumns("Customer_Code").Value)
      Reservation.StartDate.Value = myResult.rdoColumns("StartDate").Value
      Reservation.EndDate.Value = myResult.rdoColumns("EndDate").Value
      Reservation.GroupNumber.Value = myResult.rdoColumns("GroupNumber").Value
      Reservation.Reservation_CompanyCode.SQLToVB(myResult.rdoColumns("Reservation_CompanyCode").Value)
      ' A NULL parent ref becomes 0, the same marker AddNewReservation writes as NULL, so callers
      ' test Reservation_InternalRef for 0 rather than for NULL.
      If IsDBNull(myResult.rdoColumns("Reservation_InternalRef").Value) Then
         Reservation.Reservation_InternalRef = 0
      Else
         Reservation.Reservation_InternalRef = myResult.rdoColumns("Reservation_InternalRef").Value
      End If
      
   End Sub
   
   ''' <summary>
   ''' Collects, depth first, every resource below Code in one company's MotherResource hierarchy;
   ''' an empty Code starts from the resources that have no mother, so the whole forest is gathered.
   ''' Each level opens its own local result set, so the recursion leaves the caller's cursor alone,
   ''' and the return value reports only this level's query.
   ''' </summary>
   Function FindMotherResources(ByRef CompanyCode As GBasic.GBString, ByRef Code As GBasic.GBString, ByRef MotherResources As Collection) As Boolean
      
      Dim MyResult As GMDBResultSet
      Dim MyResource As GResource
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim i As Short
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "SELECT CompanyCode,Code,Label,MinSize,MaxSize,MotherResource_Code,"
      SQLQuery = SQLQuery & "MotherResource_CompanyCode,Calendar_Code,Ticket_Code,Ticket_MinUnit,Color"
      SQLQuery = SQLQuery & " FROM Resource"
      SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      ' An empty Code means starting from the top, where both mother columns must be NULL;
      ' otherwise the child rows must name Code as their mother within the same company.
      If Code.Value <> "" Then
         SQLQuery = SQLQuery & " AND MotherResource_Code" & Code.VBtoSQLEgal
         SQLQuery = SQLQuery & " AND MotherResource_CompanyCode" & CompanyCode.VBtoSQLEgal
      Else
         SQLQuery = SQLQuery & " AND MotherResource_Code IS NULL"
         SQLQuery = SQLQuery & " AND MotherResource_CompanyCode IS NULL"
      End If
      SQLQuery = SQLQuery & " ORDER BY MotherResource_Code"
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, ReturnValue)
      If Success Then
         ' A resource with no children takes this branch, so the recursive call for every leaf
         ' fills the EFindMotherResource record and returns False, which the calling loop leaves aside.
         If ReturnValue = 0 Then
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindMotherResource, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindMotherResource", CompanyCode.Value, "", 0, "")
            Success = False
         Else
            ' The recursive call comes before Add, so descendants land in the collection ahead of
            ' their parent. For example, if A is mother of B and B of C, a call with an empty Code
            ' recurses A, B, C, finds C childless, and the collection ends up as C, B, A.
            For i = 0 To ReturnValue - 1
               MyResource = New GResource
               ' This copy repeats InitResource field for field, so a column added to Resource has
               ' to be mapped in both places.
               MyResource.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
               MyResource.Code.SQLToVB(MyResult.rdoColumns("Code").Value)
               MyResource.Label.SQLToVB(MyResult.rdoColumns("Label").Value)
               MyResource.MinSize = MyResult.rdoColumns("MinSize").Value
               MyResource.MaxSize = MyResult.rdoColumns("MaxSize").Value
               MyResource.MotherResource_Code.SQLToVB(MyResult.rdoColumns("MotherResource_Code").Value)
               MyResource.MotherResource_CompanyCode.SQLToVB(MyResult.rdoColumns("MotherResource_CompanyCode").Value)
               MyResource.CalendarCode.SQLToVB(MyResult.rdoColumns("Calendar_Code").Value)
               MyResource.TicketCode.SQLToVB(MyResult.rdoColumns("Ticket_Code").Value)
               MyResource.TicketMinUnit = MyResult.rdoColumns("Ticket_MinUnit").Value
               MyResource.Color = MyResult.rdoColumns("Color").Value
               ' The same MotherResources collection is passed down, so every level appends to one
               ' list.
               Call FindMotherResources(MyResource.CompanyCode, MyResource.Code, MotherResources)
               MotherResources.Add(MyResource)
               MyResource = Nothing
               MyResult.MoveNext()
            Next
         End If
      End If
      MyResult.Close()
      FindMotherResources = Success
      
   End Function
   
   ''' <summary>
   ''' Loads one ticket matched on Code alone, with no company filter, so a code present in two
   ''' companies returns two rows and takes the EFindTicket error path.
   ''' </summary>
   Function FindTicket(ByRef TicketCode As GBasic.GBString, ByRef Ticket As GTicket) As Boolean

      Dim MyResult As GMDBResultSet
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean

      Success = True
      SQLQuery = "SELECT CompanyCode,Code,MinUnit,MaxUnit,Type,Label,InsertDate,"
      SQLQuery = SQLQuery & "UpdateDate,ProductType_Code,CustomerType_Code,Unit_Code"
      SQLQuery = SQLQuery & " FROM Ticket"
      SQLQuery = SQLQuery & " WHERE Code" & TicketCode.VBtoSQLEgal
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, ReturnValue)
      If Success Then
         If ReturnValue <> 1 Then
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindTicket, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindTicket", TicketCode.Value, "", 0, "")
            Success = False
         Else
            Ticket.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
            Ticket.Code.SQLToVB(MyResult.rdoColumns("Code").Value)
            Ticket.MinUnit = MyResult.rdoColumns("MinUnit").Value
            Ticket.MaxUnit = MyResult.rdoColumns("MaxUnit").Value
            Ticket.TType = MyResult.rdoColumns("Type").Value
            Ticket.Label.SQLToVB(MyResult.rdoColumns("Label").Value)
            Ticket.InsertDate.Value = MyResult.rdoColumns("InsertDate").Value
            Ticket.UpdateDate.Value = MyResult.rdoColumns("UpdateDate").Value
            Ticket.ProductType_Code.SQLToVB(MyResult.rdoColumns("ProductType_Code").Value)
            Ticket.CustomerType_Code.SQLToVB(MyResult.rdoColumns("CustomerType_Code").Value)
            Ticket.Unit_Code.SQLToVB(MyResult.rdoColumns("Unit_Code").Value)
         End If
      End If
      MyResult.Close()
      FindTicket = Success

   End Function

   ''' <summary>
   ''' Finds a customer by Code across all companies, then passes that row's CompanyCode and
   ''' RefCustomer_Code to GGRI.FindCustomer with RefCustomer as the target, whose result becomes
   ''' the return value. Zero rows return True with RefCustomer untouched.
   ''' </summary>
   Function FindCustomerReferenced(ByRef Code As GBasic.GBString, ByRef RefCustomer As GCustomer) As Boolean

      Dim Identify As New GBBoolean
      Dim MyCompanyCode As New GBString
      Dim MyRefCustomerCode As New GBString
      Dim MyResult As GMDBResultSet
      Dim SQLQuery As String
      Dim ReturnValue As Integer
      Dim Success As Boolean

      Success = True
      SQLQuery = "SELECT CompanyCode,Code,Label,RefCustomer_Code,RefCustomer_CompanyCode"
      SQLQuery = SQLQuery & " FROM Customer"
      SQLQuery = SQLQuery & " WHERE Code" & Code.VBtoSQLEgal
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, ReturnValue)
      If Success Then
         If ReturnValue > 1 Then
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindCustomerReferenced1, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindCustomerReferenced", Code.Value, "", 0, "")
            Success = False
         End If
         ' Only the first row of the result is read, and its CompanyCode together with its
         ' RefCustomer_Code form the key passed on.
         If ReturnValue <> 0 Then
            MyCompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
            MyRefCustomerCode.SQLToVB(MyResult.rdoColumns("RefCustomer_Code").Value)
            Success = GGRI.FindCustomer(MyCompanyCode, MyRefCustomerCode, RefCustomer)
            If Not Success Then
               Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindCustomerReferenced2, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindCustomerReferenced", Code.Value, "", 0, "")
            End If
         End If
      End If
      MyResult.Close()
      FindCustomerReferenced = Success

   End Function
   
   ''' <summary>
   ''' Sums PeopleNumber over the links of one resource whose reservation is running at RDate and
   ''' returns the total through Capacity. Reservations are further filtered on R.Customer_Code
   ''' through VBtoSQLDiff with RefCustomerCode.
   ''' </summary>
   Function ResourceOccupedWithCapacity(ByRef CompanyCode As GBasic.GBString, ByRef ResourceCode As GBasic.GBString, ByRef RefCustomerCode As GBasic.GBString, ByRef RDate As GBasic.GBDate, ByRef Capacity As Short) As Boolean
      
      Dim SQLQuery As String
      Dim rec As Integer
      Dim MyResult As GMDBResultSet
      Dim Success As Boolean
      
      Success = True
      ' An aggregate without GROUP BY returns one row even when nothing matches, with SUM giving
      ' NULL, and that case becomes Capacity 0; for example, two active links of 3 and 5 people
      ' give Capacity 8.
      SQLQuery = "SELECT SUM(RR.PeopleNumber) AS Capacity"
      SQLQuery = SQLQuery & " FROM Resource AS RE,Reservation AS R,ResourceReservation AS RR"
      SQLQuery = SQLQuery & " WHERE R.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND R.CompanyCode=RR.CompanyCode"
      SQLQuery = SQLQuery & " AND R.InternalRef=RR.Reservation_InternalRef"
      SQLQuery = SQLQuery & " AND RR.CompanyCode=RE.CompanyCode"
      SQLQuery = SQLQuery & " AND RE.Code=RR.Resource_Code"
      SQLQuery = SQLQuery & " AND RR.Resource_Code" & ResourceCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND R.Customer_Code" & RefCustomerCode.VBtoSQLDiff
      ' The half-open test StartDate <= RDate < EndDate counts a reservation that starts exactly
      ' at RDate but not one that ends exactly there. Date literals here are formatted for the
      ' ESQLServer driver type regardless of MDB.BaseType.
      SQLQuery = SQLQuery & " AND R.StartDate<=" & RDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
      SQLQuery = SQLQuery & " AND R.EndDate>" & RDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, rec)
      If Success Then
         If rec <> 0 Then
            If IsDBNull(MyResult.rdoColumns("Capacity").Value) Then
               Capacity = 0
            Else
               Capacity = MyResult.rdoColumns("Capacity").Value
            End If
         Else
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EResourceOccupedWithCapacity, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "ResourceOccupedWithCapacity", RefCustomerCode.Value, "", 0, "")
            Success = False
         End If
         MyResult.Close()
      End If
      ResourceOccupedWithCapacity = Success

   End Function

   ''' <summary>
   ''' Checks whether ResourceCode is already booked between BDate and EDate by reservations other
   ''' than Reservation itself that sit at the same level of the reservation tree. It returns False,
   ''' with an error record, when the booking must be refused.
   ''' </summary>
   Function ResourceOccuped(ByRef Reservation As GReservation, ByRef CompanyCode As GBasic.GBString, ByRef ResourceCode As GBasic.GBString, ByRef BDate As GBasic.GBDate, ByRef EDate As GBasic.GBDate) As Boolean

      Dim SQLQuery As String
      Dim rec As Integer
      Dim I As Short
      Dim MyResult As GMDBResultSet
      Dim Success As Boolean

      Success = True
      SQLQuery = "SELECT R.Customer_Code as Cust"
      SQLQuery = SQLQuery & " FROM Reservation AS R,ResourceReservation AS RR"
      SQLQuery = SQLQuery & " WHERE R.CompanyCode=RR.CompanyCode"
      SQLQuery = SQLQuery & " AND R.InternalRef=RR.Reservation_InternalRef"
      SQLQuery = SQLQuery & " AND R.InternalRef<>" & Reservation.InternalRef
      ' A top-level reservation is compared only with other top-level ones, and a child only with
      ' its siblings under the same parent.
      If IsDBNull(Reservation.Reservation_InternalRef) Or Reservation.Reservation_InternalRef = 0 Then
         SQLQuery = SQLQuery & " AND R.Reservation_CompanyCode IS NULL"
         SQLQuery = SQLQuery & " AND R.Reservation_InternalRef IS NULL"
      Else
         SQLQuery = SQLQuery & " AND R.Reservation_InternalRef=" & Reservation.Reservation_InternalRef
         SQLQuery = SQLQuery & " AND R.Reservation_CompanyCode" & Reservation.Reservation_CompanyCode.VBtoSQLEgal
      End If
      SQLQuery = SQLQuery & " AND R.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND RR.Resource_Code" & ResourceCode.VBtoSQLEgal
      ' The three alternatives catch every overlap: an existing reservation running at BDate, one
      ' lying inside the new period, or one running at EDate. With an existing 10:00-12:00, a new
      ' 11:00-13:00 matches the first, 09:00-13:00 the second and 09:00-10:30 the third, while
      ' 12:00-13:00 and 08:00-10:00 match none, so periods that only touch do not conflict.
      SQLQuery = SQLQuery & " AND ((R.StartDate<=" & BDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & " AND "
      SQLQuery = SQLQuery & "R.EndDate>" & BDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & ")"
      SQLQuery = SQLQuery & " OR (R.StartDate>=" & BDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & " AND "
      SQLQuery = SQLQuery & "R.EndDate<=" & EDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & ")"
      SQLQuery = SQLQuery & " OR (R.StartDate<" & EDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & " AND "
      SQLQuery = SQLQuery & "R.EndDate>=" & EDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & "))"
      SQLQuery = SQLQuery & "ORDER BY R.Customer_Code"
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, rec)
      If Success Then
         ' For a top-level reservation any overlap refuses it. When the single overlap belongs to
         ' the same customer the error is EReservationDone, otherwise EResourceOccuped, and two or
         ' more overlaps always give EResourceOccuped.
         If IsDBNull(Reservation.Reservation_InternalRef) Or Reservation.Reservation_InternalRef = 0 Then
            If rec <> 0 Then
               If rec = 1 And Trim(MyResult.rdoColumns("Cust").Value) = Trim(Reservation.Customer_Code.Value) Then
                  Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EReservationDone, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "ResourceOccuped", ResourceCode.Value, "", 0, "")
               Else
                  Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EResourceOccuped, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "ResourceOccuped", ResourceCode.Value, "", 0, "")
               End If
               Success = False
            End If
         Else
            ' For a child reservation only an overlap by the same customer refuses it, and other
            ' customers' rows are allowed. Codes are compared after Trim, so padding from the
            ' database does not matter.
            If MyResult.RowCount Then
               For I = 0 To rec - 1
                  If Trim(MyResult.rdoColumns("Cust").Value) = Trim(Reservation.Customer_Code.Value) Then
                     Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EReservationDone, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "ResourceOccuped", ResourceCode.Value, "", 0, "")
                     Success = False
                     Exit For
                  End If
                  MyResult.MoveNext()
               Next
            End If
         End If
         MyResult.Close()
      End If
      ResourceOccuped = Success

   End Function
   ''' <summary>
   ''' Counts the reservations of one company whose customer references RefCustomerCode and that
   ''' overlap the period from BDate to EDate, returning the count through nb.
   ''' </summary>
   Function CustomerReserved(ByRef CompanyCode As GBasic.GBString, ByRef RefCustomerCode As GBasic.GBString, ByRef BDate As GBasic.GBDate, ByRef EDate As GBasic.GBDate, ByRef nb As Short) As Boolean
      
      Dim SQLQuery As String
      Dim rec As Integer
      Dim MyResult As GMDBResultSet
      Dim Success As Boolean
      
      Success = True
      SQLQuery = "SELECT C.Code"
      SQLQuery = SQLQuery & " FROM Reservation AS R,Customer AS C"
      SQLQuery = SQLQuery & " WHERE R.CompanyCode=C.CompanyCode"
      SQLQuery = SQLQuery & " AND R.Customer_Code=C.Code"
      SQLQuery = SQLQuery & " AND R.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND C.RefCustomer_Code" & RefCustomerCode.VBtoSQLEgal
      ' The first alternative catches a reservation already running at BDate (StartDate <= BDate <
      ' EndDate), and the second one that starts after BDate and before EDate. With BDate 10:00
      ' and EDate 12:00, 09:00-11:00 matches the first, 11:00-15:00 the second, and 12:00-13:00
      ' neither.
      SQLQuery = SQLQuery & " AND ((" & BDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & ">=R.StartDate AND "
      SQLQuery = SQLQuery & BDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & "<R.EndDate)"
      SQLQuery = SQLQuery & " OR (" & BDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & "<R.StartDate AND "
      SQLQuery = SQLQuery & EDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer) & ">R.StartDate))"
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, rec)
      If Success Then
         ' nb is the number of result rows, not a sum of people; a failed query records
         ' ECustomerOccuped.
         If rec <> 0 Then
            nb = rec
         Else
            nb = 0
         End If
      Else
         Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.ECustomerOccuped, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "CustomerOccuped", RefCustomerCode.Value, "", 0, "")
         Success = False
      End If
      CustomerReserved = Success
      
   End Function
   
   ''' <summary>
   ''' Reads the periods of every reservation RefCustomerCode holds on ResourceCode and tests the
   ''' given period against each in turn. It returns True at the first row that passes and False
   ''' when no row passes, no row exists or the query fails.
   ''' </summary>
   Function BelongToRefPeriod(ByRef CompanyCode As GBasic.GBString, ByRef RefCustomerCode As GBasic.GBString, ByRef ResourceCode As GBasic.GBString, ByRef SDate As GBasic.GBDate, ByRef EDate As GBasic.GBDate) As Boolean
      
      Dim MyResult As GMDBResultSet
      Dim SQLQuery As String
      Dim NbRows As Integer
      Dim i As Short
      Dim RSDate As New GBasic.GBDate
      Dim REDate As New GBasic.GBDate
      Dim Belong As Boolean
      
      Belong = True
      SQLQuery = "SELECT R.StartDate,R.EndDate"
      SQLQuery = SQLQuery & " FROM Reservation AS R, ResourceReservation AS RR"
      SQLQuery = SQLQuery & " WHERE R.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND R.Customer_Code" & RefCustomerCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND RR.Resource_Code" & ResourceCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND R.CompanyCode=RR.CompanyCode"
      SQLQuery = SQLQuery & " AND R.InternalRef=RR.Reservation_InternalRef"
      Belong = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, NbRows)
      If Belong Then
         If NbRows <> 0 Then
            For i = 0 To NbRows - 1
               RSDate.Value = MyResult.rdoColumns("StartDate").Value
               REDate.Value = MyResult.rdoColumns("EndDate").Value
               ' Each row is tested with SDate.IsInfTo against its end and EDate.IsSupTo against
               ' its start. Belong is reset to False after each miss, so it ends False only when
               ' no row passed.
               If SDate.IsInfTo(REDate) And EDate.IsSupTo(RSDate) Then
                  Belong = True
                  Exit For
               End If
               Belong = False
               MyResult.MoveNext()
            Next
            ' The loop variable stays below NbRows only when Exit For fired, so this branch runs
            ' exactly when a row matched and records EUnderCustomer while Belong stays True; for
            ' example, three rows with a match on the second leave i at 1.
            If i < NbRows Then
                Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EUnderCustomer, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "BelongToRefPeriod", ResourceCode.Value, "", 0, "")
            End If
         Else
            ' No reservation of that customer on that resource gives False without an error
            ' record.
            Belong = False
         End If
      Else
         Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EBelongToRefPeriod, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "BelongToRefPeriod", RefCustomerCode.Value, "", 0, "")
         Belong = False
      End If
      BelongToRefPeriod = Belong
      
   End Function

   ''' <summary>
   ''' Runs the same search as BelongToRefPeriod but through ReservationResult, loading the first
   ''' matching reservation and leaving the cursor on it for FindnextReservationInRefPeriod.
   ''' </summary>
   Function FindFirstReservationInRefPeriod(ByRef CompanyCode As GBasic.GBString, ByRef RefCustomerCode As GBasic.GBString, ByRef ResourceCode As GBasic.GBString, ByRef SDate As GBasic.GBDate, ByRef EDate As GBasic.GBDate, ByRef Reservation As GReservation) As Boolean

      Dim SQLQuery As String
      Dim NbRows As Integer
      Dim i As Short
      Dim RSDate As New GBasic.GBDate
      Dim REDate As New GBasic.GBDate
      Dim Belong As Boolean

      Belong = True
      SQLQuery = "SELECT R.CompanyCode,R.InternalRef,R.Customer_Code,R.StartDate,R.EndDate,"
      SQLQuery = SQLQuery & "R.GroupNumber,R.Reservation_CompanyCode,R.Reservation_InternalRef"
      SQLQuery = SQLQuery & " FROM Reservation AS R, ResourceReservation AS RR"
      SQLQuery = SQLQuery & " WHERE R.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND R.Customer_Code" & RefCustomerCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND RR.Resource_Code" & ResourceCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND R.CompanyCode=RR.CompanyCode"
      SQLQuery = SQLQuery & " AND R.InternalRef=RR.Reservation_InternalRef"
      Belong = MDB.ExecuteQueryWithResult(SQLQuery, ReservationResult, NbRows)
      If Belong Then
         If NbRows <> 0 Then
            For i = 0 To NbRows - 1
               RSDate.Value = ReservationResult.rdoColumns("StartDate").Value
               REDate.Value = ReservationResult.rdoColumns("EndDate").Value
               ' On a match the cursor stays open; on each miss it advances, and reaching EOF
               ' closes it and ends with False.
               If EDate.IsSupTo(RSDate) And SDate.IsInfTo(REDate) Then
                  Belong = True
                  Call InitReservation(ReservationResult, Reservation)
                  Exit For
               End If
               Belong = False
               ReservationResult.MoveNext()
               If ReservationResult.EOF Then
                  ReservationResult.Close()
                  Belong = False
                  Exit For
               End If
            Next
         Else
            ' Zero rows close the cursor at once and return False without an error record.
            ReservationResult.Close()
            Belong = False
         End If
      Else
         Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EBelongToRefPeriod, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "BelongToRefPeriod", RefCustomerCode.Value, "", 0, "")
         Belong = False
      End If
      FindFirstReservationInRefPeriod = Belong

   End Function

   ''' <summary>
   ''' Adds to Reservations every reservation of RefCustomerCode that passes EDate.IsInfOrEgalTo
   ''' against its end and SDate.IsSupOrEgalTo against its start, and returns True when at least one
   ''' was added.
   ''' </summary>
   Function FindRefReservation(ByRef CompanyCode As GBasic.GBString, ByRef RefCustomerCode As GBasic.GBString, ByRef SDate As GBasic.GBDate, ByRef EDate As GBasic.GBDate, ByRef Reservations As Collection) As Boolean

      Dim MyResult As GMDBResultSet
      Dim MyReservation As GReservation
      Dim SQLQuery As String
      Dim NbRows As Integer
      Dim i As Short
      Dim RSDate As New GBasic.GBDate
      Dim REDate As New GBasic.GBDate
      Dim Success As Boolean

      ' Success is set back to False before the loop, so afterwards it reports only whether any
      ' row matched, and a no-match outcome records EFindRefReservation.
      Success = False
      SQLQuery = "SELECT R.CompanyCode,R.InternalRef,R.Customer_Code,R.StartDate,R.EndDate,"
      SQLQuery = SQLQuery & "R.GroupNumber,R.Reservation_CompanyCode,R.Reservation_InternalRef"
      SQLQuery = SQLQuery & " FROM Reservation AS R"
      SQLQuery = SQLQuery & " WHERE R.CompanyCode" & CompanyCode.VBtoSQLEgal
      SQLQuery = SQLQuery & " AND R.Customer_Code" & RefCustomerCode.VBtoSQLEgal
      Success = MDB.ExecuteQueryWithResult(SQLQuery, MyResult, NbRows)
      If Success Then
         If NbRows <> 0 Then
            Success = False
            For i = 0 To NbRows - 1
               RSDate.Value = MyResult.rdoColumns("StartDate").Value
               REDate.Value = MyResult.rdoColumns("EndDate").Value
               If EDate.IsInfOrEgalTo(REDate) And SDate.IsSupOrEgalTo(RSDate) Then
                  Success = True
                  MyReservation = New GReservation
                  Call InitReservation(MyResult, MyReservation)
                  ' Each item is keyed by its InternalRef, and Collection.Add raises an error on a
                  ' duplicate key, so the collection passed in must not already hold any of these
                  ' reservations.
                  Reservations.Add(MyReservation, MyReservation.InternalRef)
               End If
               MyResult.MoveNext()
            Next
            If Not Success Then
               Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindRefReservation, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindRefReservation", "", "", 0, "")
            End If
            MyResult.Close()
         Else
            MyResult.Close()
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EFindRefReservation, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "FindRefReservation", "", "", 0, "")
            Success = False
         End If
      Else
         Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EBelongToRefPeriod, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "BelongToRefPeriod", RefCustomerCode.Value, "", 0, "")
         Success = False
      End If
      FindRefReservation = Success

   End Function

   ''' <summary>
   ''' Continues a walk opened by FindFirstReservationInRefPeriod, skipping rows until one passes
   ''' its period test; at EOF it closes the cursor and returns False.
   ''' </summary>
   Function FindnextReservationInRefPeriod(ByRef SDate As GBasic.GBDate, ByRef EDate As GBasic.GBDate, ByRef Reservation As GReservation) As Boolean

      Dim RSDate As New GBasic.GBDate
      Dim REDate As New GBasic.GBDate
      Dim Belong As Boolean

      Belong = True
      ReservationResult.MoveNext()
      If ReservationResult.EOF Then
         ReservationResult.Close()
         Belong = False
      End If
      Do While Belong
         RSDate.Value = ReservationResult.rdoColumns("StartDate").Value
         REDate.Value = ReservationResult.rdoColumns("EndDate").Value
         ' This test joins two alternatives with Or and differs from the single condition in
         ' FindFirstReservationInRefPeriod, so the first row and the following rows are filtered
         ' by different rules.
         If (SDate.IsSupOrEgalTo(RSDate) And EDate.IsInfTo(REDate)) Or (EDate.IsSupTo(RSDate) And SDate.IsInfOrEgalTo(REDate)) Then
            Call InitReservation(ReservationResult, Reservation)
            Exit Do
         End If
         ReservationResult.MoveNext()
         If ReservationResult.EOF Then
            ReservationResult.Close()
            Belong = False
         End If
      Loop
      FindnextReservationInRefPeriod = Belong

   End Function
   ''' <summary>
   ''' Decides whether NbPeople more people fit on Resource from SDate up to EDate by sampling the
   ''' occupied capacity every GGRI.Near minutes and comparing Capacity + NbPeople with MaxSize.
   ''' With NbPeople 0 it instead asks whether any sampled instant still has free room.
   ''' </summary>
   Function AutorisedReservation(ByRef CompanyCode As GBasic.GBString, ByRef Resource As GResource, ByRef Customer As GCustomer, ByRef SDate As GBasic.GBDate, ByRef EDate As GBasic.GBDate, ByRef NbPeople As GBasic.GBInteger) As Boolean

      Dim DDate As New GBasic.GBDate
      Dim BDate As New GBasic.GBDate
      Dim EADate As New GBasic.GBDate
      Dim GDate As GBasic.GBDate
      Dim DateCol As New Collection
      Dim ResCol As New Collection
      Dim Capacity As Short
      Dim i As Object
      Dim MyCustomer As New GCustomer
      Dim Autorised As Boolean

      DDate.Value = SDate.Value
      ' Sampling starts at SDate and stops once DDate reaches or passes EDate, so EDate itself is
      ' never sampled. An SDate at or after EDate samples nothing, and the result then depends
      ' only on NbPeople.
      Do While Not DDate.IsSupOrEgalTo(EDate)
         ' A sample whose capacity query fails is skipped and counts neither as full nor as free.
         If ResourceOccupedWithCapacity(CompanyCode, Resource.Code, Customer.RefCustomer_Code, DDate, Capacity) Then
            ' With MaxSize 20 and Capacity 15, NbPeople 6 gives 21 > 20 and the date is recorded
            ' as over capacity. NbPeople 5 gives exactly 20, which is neither over nor below, so
            ' that sample passes silently.
            If (Capacity + NbPeople.Value > Resource.MaxSize) Then
               GDate = New GBasic.GBDate
               GDate.Value = DDate.Value
               DateCol.Add(GDate)
               GDate = Nothing
            Else
               ' Only a zero-people request returns early, and only when the sample is strictly
               ' below MaxSize; with MaxSize 20 and NbPeople 0, Capacity 19 returns True there,
               ' while Capacity 20 keeps looking.
               If (Capacity + NbPeople.Value < Resource.MaxSize) AndAlso (NbPeople.Value = 0) Then
                  AutorisedReservation = True
                  Exit Function
               End If
            End If
         End If
         ' GGRI.Near must be positive, or DDate never reaches EDate and the loop does not end.
         DDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, GGlobal.GGRI.Near, DDate.Value)
      Loop
      ' With no over-capacity sample, a non-zero request is granted, while a zero request that
      ' gets this far found no free sample and is refused.
      If DateCol.Count = 0 Then
         If NbPeople.Value <> 0 Then
            Autorised = True
         Else
            Autorised = False
         End If
      Else
         If DateCol.Count <> 0 Then
            For i = 1 To DateCol.Count
               EADate = DateCol(i)
               If i = DateCol.Count Then
                  GDate = New GBasic.GBDate
                  GDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, GGlobal.GGRI.Near, EADate.Value)
                  GDate = Nothing
               End If
               EADate = Nothing
            Next i
            ' Any over-capacity sample refuses the whole request and records EAutorisedReservation
            ' against the resource code.
            Autorised = False
            Call GGRI.Error_Renamed.Init(MMessage, 4, Error_Renamed.EAutorisedReservation, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMGResource", "AutorisedReservation", Resource.Code.Value, "", 0, "")
         End If
      End If
      AutorisedReservation = Autorised

   End Function
   ''' <summary>
   ''' Codes passed as the third argument of GGRI.Error_Renamed.Init; the values are explicit, so
   ''' renumbering one changes the code reported by every call that uses it.
   ''' </summary>
   Private Enum Error_Renamed
      EFindResource = 0
      EFindCustomer = 1
      EFindCRPrice = 2
      EFindReservation = 3
      EFindMotherResource = 4
      EFindCustomerReferenced1 = 5
      EFindCustomerReferenced2 = 6
      EFindTicket = 7
      EIsIdentifyCustomer = 8
      EResourceOccupedWithCapacity = 9
      EResourceOccuped = 10
      EBelongToRefPeriod = 11
      EAutorisedNoCapacity = 12
      EAutorisedOver = 13
      EAutorisedAt = 14
      EAutorisedBeach = 15
      EAutorisedEI = 16
      EAutorisedThe = 17
      EAutorisedFree = 18
      ECustomerOccuped = 19
      EAutorisedReservation = 20
      EReservationDone = 21
      EUnderCustomer = 22
      EBeMorePrecise = 23
      EFindRefReservation = 24
   End Enum

End Class
