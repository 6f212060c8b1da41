Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Reflection
Imports System.Xml
Imports GBasic

''' <summary>
''' One field of a request's printing format: what it prints (FieldType, Info), where (XPos, YPos
''' in millimetres from the support's corner), how big (XDim, YDim), which way (WritingDirection,
''' an EFieldWritingDirection), with which style (EFieldStyle flags) and barcode format
''' (EFieldFormat). AutoIncr adds to a numeric text at each copy.
''' </summary>
Public Class GRField
    Public Property FieldType As EFieldType
    Public Property Info As String = ""
    Public Property XPos As Short
    Public Property YPos As Short
    Public Property XDim As Short
    Public Property YDim As Short
    Public Property WritingDirection As Short
    Public Property Style As Integer
    Public Property Format As Short
    Public Property AutoIncr As Short

    ''' <summary>The field's corner in millimetres.</summary>
    Public ReadOnly Property Location As Drawing.PointF
        Get
            Return New Drawing.PointF(XPos, YPos)
        End Get
    End Property

    ''' <summary>
    ''' How the field's text is drawn: YDim the character height and XDim its width in millimetres,
    ''' the style's bold, italic and underline, turned by its direction.
    ''' </summary>
    Public Function MakePrintTextParam() As GBasicCS.PrintTextParam
        Dim p As New GBasicCS.PrintTextParam()
        p.FontHeight = YDim
        p.FontWidth = XDim
        p.Bold = (Style And EFieldStyle.Bold) <> 0
        p.Italic = (Style And EFieldStyle.Italic) <> 0
        p.Underline = (Style And EFieldStyle.Readable) <> 0
        Select Case CType(WritingDirection, EFieldWritingDirection)
            Case EFieldWritingDirection.BottomUp, EFieldWritingDirection.Rotate90
                p.Angle = 90
            Case EFieldWritingDirection.RightLeft
                p.Angle = 180
            Case EFieldWritingDirection.TopDown, EFieldWritingDirection.Rotate270
                p.Angle = 270
        End Select
        Return p
    End Function

    Friend Function Clone() As GRField
        Return CType(MemberwiseClone(), GRField)
    End Function
End Class

''' <summary>A background of the printing format, preprinted in the printer under BackgroundCode.</summary>
Public Class GRBackground
    Public Property BackgroundCode As Short
End Class

''' <summary>
''' A ticket a request sells: its code and validity, and the permission the access control made
''' for it on the card (PermissionSerialNumber, printed by the format's PermissionSerialNumber
''' field, and PermissionUPID).
''' </summary>
Public Class GRTicketCode
    Public Property TicketCode As String = ""
    Public Property CompanyCode As String = ""
    Public Property Usage As Short
    Public Property StartValidity As Date
    Public Property EndValidity As Date
    Public Property Price As Double
    Public Property PermissionSerialNumber As String = ""
    Public Property PermissionUPID As String = ""
End Class

''' <summary>The ticket codes of a request, numbered from 1.</summary>
Public Class GCollectionGRTicketCode
    Inherits GGenericCollection(Of GRTicketCode)
End Class

''' <summary>A rental kept in one division of a card: a ticket or an article (with or without stick).</summary>
Public Class GRRental
    Public Property Division As Short
    ''' <summary>The division's state as the card library codes it (its DIVISION_STATE).</summary>
    Public Property DivisionState As Integer
    Public Property TicketCode As String = ""
    Public Property ArticleCode As String = ""
    Public Property Stick As Boolean
End Class

''' <summary>The customer written on a loyalty card.</summary>
Public Class GPersoClient
    Public Property ClientCode As String = ""
    Public Property CardType As Integer
    Public Property ContractCode As String = ""
    Public Property EndValidityDate As Date
End Class

''' <summary>The rentals read from a card with its customer (what an access-control reader shows).</summary>
Public Class GPermissionRental
    Public Property ClientCode As String = ""
    Public Property RentalDivisions As GRRental()
End Class

''' <summary>
''' A request to a device: print a support with a printing format's fields, code a card, read it.
''' The cash desk fills it and queues it (AddNew); the printing task of the machine holding the
''' printer (GTskPrinting) takes it, hands it to the printer's driver and records what the driver
''' answers (UpdateInProcess), which the cash desk follows (FindRequestInProcess, WaitingStatus).
''' A request is found by its cash desk, code and printer codes. Its data travel as XML (Save).
''' </summary>
Public Class GRequest
    ' Fields, so that C# callers can pass them by reference.
    Public Code As New GBString
    Public CashDeskCode As New GBString
    Public LocalPrinterCode As Integer
    Public DistantPrinterCode As Integer

    Public Property CashDeskModelCode As New GBString
    Public Property UserCode As New GBString
    Public Property CompanyCode As New GBString
    Public Property PrintingFormatCode As New GBString
    Public Property TicketCode As New GBString
    Public Property ClientCode As New GBString
    Public Property ContractCustomerCode As New GBString
    Public Property SerialNumber As New GBString
    ''' <summary>The card the request must find in the device ("" for any).</summary>
    Public Property SerialNumberToCheck As New GBString
    Public Property StartValidityDate As New GBDate
    Public Property StopValidityDate As New GBDate
    Public Property RequestType As ERequestType = ERequestType.GConfirmedRequest
    Public Property Status As ERequestStatus = ERequestStatus.Waiting
    Public Property StatusText As String = ""
    Public Property LogMessage As String = ""
    Public Property Quantity As Integer = 1
    Public Property NumberOfPrinted As Integer
    Public Property PaperSource As EPaperSource
    Public Property Support As New GCodeAndCompany
    Public Property IsSpecimen As Boolean
    ''' <summary>The last request of a batch: the printer cuts after it.</summary>
    Public Property EndBatch As Boolean = True
    Public Property PrintingFormatXDim As Integer
    Public Property PrintingFormatYDim As Integer
    Public Property BarcodeData As String = ""
    Public Property PermissionsRawData As String = ""
    Public Property MoneticFunction As ERTRequestMoneticType
    Public Property MoneticWithEject As Boolean
    Public Property MoneticData As String = ""
    Public Property MoneticSerialNumber As String = ""
    Public Property MoneticCompId As Integer
    ''' <summary>The number of keycards the request recycled (RRecycledKeycards).</summary>
    Public ReadOnly Property NumberOfRecycledKeycard As Integer
        Get
            Return RRecycledKeycards.Count
        End Get
    End Property
    Public Property PersoClient As GPersoClient
    Public Property RTicketsCodes As New GCollectionGRTicketCode
    Public Property RRentals As New GGenericCollection(Of GRRental)
    Public Property RRecycledKeycards As New GCollectionString
    ''' <summary>The card as the card library read it (its RFDataCarrier); not saved.</summary>
    Public Property RFDataCarrier As GKDLibCS.RFDataCarrier

    Private ReadOnly mvarFields As New List(Of GRField)
    Private ReadOnly mvarBackgrounds As New List(Of GRBackground)
    Private mvarFieldIndex, mvarBackgroundIndex, mvarRentalIndex As Integer
    ''' <summary>Set when the request is taken: the same request had already ended well.</summary>
    Friend Duplicate As Boolean

    ''' <summary>The fields of the printing format, in printing order.</summary>
    Public ReadOnly Property Fields As List(Of GRField)
        Get
            Return mvarFields
        End Get
    End Property
    Public ReadOnly Property Backgrounds As List(Of GRBackground)
        Get
            Return mvarBackgrounds
        End Get
    End Property
    Public ReadOnly Property NumberOfField As Integer
        Get
            Return mvarFields.Count
        End Get
    End Property

#Region "Fields, backgrounds and rentals"
    ''' <summary>
    ''' Copies the first field into Field (False when there is none). Each call gives a copy, so a
    ''' driver may change it for one copy without changing the next.
    ''' </summary>
    Public Function FindFirstField(ByRef Field As GRField) As Boolean
        mvarFieldIndex = 0
        Return FindNextField(Field)
    End Function
    Public Function FindNextField(ByRef Field As GRField) As Boolean
        If mvarFieldIndex >= mvarFields.Count Then Return False
        Field = mvarFields(mvarFieldIndex).Clone()
        mvarFieldIndex += 1
        Return True
    End Function
    Public Function FindFirstBackground(ByRef Background As GRBackground) As Boolean
        mvarBackgroundIndex = 0
        Return FindNextBackground(Background)
    End Function
    Public Function FindNextBackground(ByRef Background As GRBackground) As Boolean
        If mvarBackgroundIndex >= mvarBackgrounds.Count Then Return False
        Background = mvarBackgrounds(mvarBackgroundIndex)
        mvarBackgroundIndex += 1
        Return True
    End Function
    Public Function FindFirstRental(ByRef Rental As GRRental) As Boolean
        mvarRentalIndex = 0
        Return FindNextRental(Rental)
    End Function
    Public Function FindNextRental(ByRef Rental As GRRental) As Boolean
        If mvarRentalIndex >= RRentals.Count Then Return False
        mvarRentalIndex += 1
        Rental = RRentals(mvarRentalIndex)
        Return True
    End Function
#End Region

#Region "The support"
    ''' <summary>True when the source feeds chip cards.</summary>
    Public ReadOnly Property IsKeyCard As Boolean
        Get
            Select Case PaperSource
                Case EPaperSource.PSChipOnFront, EPaperSource.PSImprintOnChipOn, EPaperSource.PSNoImprintOnChipOn, EPaperSource.PSMSImprintOnChipOn, _
                     EPaperSource.PSMSNoImprintOnChipOn, EPaperSource.PSSPToMSChipOn, EPaperSource.PSSPToSPChipOn, EPaperSource.PSSPIBToMSChipOn, _
                     EPaperSource.PSSPIBToSPChipOn, EPaperSource.EPSFront, EPaperSource.EPSBack
                    Return True
            End Select
            Return False
        End Get
    End Property
    Public ReadOnly Property IsPaper As Boolean
        Get
            Return Not IsKeyCard
        End Get
    End Property
    ''' <summary>A chip card coded by the external antenna (the single-pass sources).</summary>
    Public ReadOnly Property IsKeycardExternal As Boolean
        Get
            Select Case PaperSource
                Case EPaperSource.PSSPToMSChipOn, EPaperSource.PSSPToSPChipOn, EPaperSource.PSSPIBToMSChipOn, EPaperSource.PSSPIBToSPChipOn
                    Return True
            End Select
            Return False
        End Get
    End Property
    ''' <summary>A support used once (a paper ticket), never rewritten.</summary>
    Public ReadOnly Property IsDataCarrierSingleUse As Boolean
        Get
            Return IsPaper
        End Get
    End Property

    ''' <summary>Forgets the card read: its serial number and data.</summary>
    Public Sub ClearSerialAndData()
        SerialNumber.Value = ""
        RFDataCarrier = Nothing
        PermissionsRawData = ""
        MoneticData = ""
        MoneticSerialNumber = ""
    End Sub

    ''' <summary>
    ''' True when the device already did this request: the cash desk sent again a request (same
    ''' keys) that had ended well. The driver then does nothing and answers as the first time.
    ''' </summary>
    Public Function IsDuplicate() As Boolean
        Return Duplicate
    End Function
#End Region

#Region "The queue"
    ''' <summary>Queues the request, with its status, for its printer's task. False when it can't be written.</summary>
    Public Function AddNew() As Boolean
        Return GGDevice.Instance.SaveRequest(Me, False, True)
    End Function

    ''' <summary>Writes what the device did (status, copies, serial number, data) on the request in process.</summary>
    Public Function UpdateInProcess() As Boolean
        Return GGDevice.Instance.SaveRequest(Me, True, False)
    End Function

    ''' <summary>Removes the request, waiting or in process (the cash desk has read its end).</summary>
    Public Function DeleteInProcess(ByVal WithLog As Boolean) As Boolean
        Return GGDevice.Instance.DeleteRequest(Me, True)
    End Function

    ''' <summary>Removes the request while it still waits in the queue.</summary>
    Public Function DeleteWait() As Boolean
        Return GGDevice.Instance.DeleteRequest(Me, False)
    End Function

    ''' <summary>Waits up to Seconds for the printing task to take the request.</summary>
    Public Function WaitUntilBeginningTreatingRequest(ByVal Seconds As Integer) As Boolean
        Dim limit As Date = Now.AddSeconds(Seconds)
        Dim r As New GRequest
        Do
            If GGDevice.Instance.FindRequest(CashDeskCode, Code, LocalPrinterCode, DistantPrinterCode, r, True) Then Return True
            Threading.Thread.Sleep(250)
        Loop While Now < limit
        Return False
    End Function

    ''' <summary>
    ''' Follows the request in process until it ends, then removes it: True when it ended well (Ok
    ''' or Printed). Status, SerialNumber, NumberOfPrinted and the ticket codes take what the
    ''' device gave. Gives up when the printing task does not take it within the printer's time-out
    ''' (UnknownDevice). A failure is recorded on GDev.Error with the support's label and the
    ''' printer's name and code.
    ''' </summary>
    Public Function WaitingStatus(ByVal SupportLabel As String, ByVal PrinterName As String, ByVal PrinterCode As Integer) As Boolean
        Dim wait As Integer = 30
        Dim p As GPrinter = GPrinter.GetPrinter(LocalPrinterCode)
        If p IsNot Nothing AndAlso p.TimeOut > 0 Then wait = p.TimeOut
        If Not WaitUntilBeginningTreatingRequest(wait) Then
            Status = ERequestStatus.UnknownDevice
            DeleteWait()
        Else
            Do
                If Not GGDevice.Instance.FindRequestInProcess(CashDeskCode, Code, LocalPrinterCode, DistantPrinterCode, Me) Then Return False
                If Not GGDevice.IsRunning(Status) Then Exit Do
                Threading.Thread.Sleep(250)
            Loop
            DeleteInProcess(False)
            If GGDevice.IsSuccess(Status) Then Return True
        End If
        GGDevice.Instance.Error.InitWithString(GetStatus(Status) & If(StatusText <> "", " " & StatusText, ""), EErrorLevel.EError, "GRequest", "WaitingStatus", SupportLabel & " (" & PrinterName & " " & PrinterCode & ")")
        Return False
    End Function

    ''' <summary>The text of a status for the user (the device messages, else the status's name).</summary>
    Public Shared Function GetStatus(ByVal Status As ERequestStatus) As String
        Dim text As String = GGDevice.Instance.FindMessage(EGDeviceDomain.EGDDRequestStatus, Status)
        If text = "" Then text = Status.ToString()
        Return text
    End Function
#End Region

#Region "XML"
    ''' <summary>A name for the request's file: cash desk, code, printer codes and serial number (Suffix added).</summary>
    Public Function GetFileName(ByVal Suffix As String) As String
        Dim name As String = CashDeskCode.Value & "-" & Code.Value & "-" & LocalPrinterCode & "-" & DistantPrinterCode
        If SerialNumber.Value <> "" Then name &= "-" & SerialNumber.Value
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            name = name.Replace(c, "_"c)
        Next
        Return name & Suffix
    End Function

    ''' <summary>Writes the request, its fields, backgrounds, tickets and rentals as XML in FileName.</summary>
    Public Function Save(ByVal FileName As String) As Boolean
        Try
            IO.File.WriteAllText(FileName, ToXml(), Text.Encoding.UTF8)
            Return True
        Catch ex As Exception
            GGDevice.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GRequest", "Save", FileName, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>The request as XML: its values as attributes, its lists as child elements.</summary>
    Public Function ToXml() As String
        Dim doc As New XmlDocument()
        Dim root As XmlElement = doc.CreateElement("Request")
        doc.AppendChild(root)
        WriteValues(root, Me)
        For Each f As GRField In mvarFields
            WriteValues(root.AppendChild(doc.CreateElement("Field")), f)
        Next
        For Each b As GRBackground In mvarBackgrounds
            WriteValues(root.AppendChild(doc.CreateElement("Background")), b)
        Next
        For Each t As GRTicketCode In RTicketsCodes
            WriteValues(root.AppendChild(doc.CreateElement("TicketCode")), t)
        Next
        For Each r As GRRental In RRentals
            WriteValues(root.AppendChild(doc.CreateElement("Rental")), r)
        Next
        For Each k As String In RRecycledKeycards
            CType(root.AppendChild(doc.CreateElement("RecycledKeycard")), XmlElement).SetAttribute("SerialNumber", k)
        Next
        If PersoClient IsNot Nothing Then WriteValues(root.AppendChild(doc.CreateElement("PersoClient")), PersoClient)
        Dim sw As New IO.StringWriter(CultureInfo.InvariantCulture)
        Using w As New XmlTextWriter(sw)
            w.Formatting = Formatting.Indented
            doc.WriteTo(w)
        End Using
        Return sw.ToString()
    End Function

    ''' <summary>Takes the values and lists of a request written by ToXml.</summary>
    Public Sub FromXml(ByVal Xml As String)
        Dim doc As New XmlDocument()
        doc.LoadXml(Xml)
        ReadValues(doc.DocumentElement, Me)
        mvarFields.Clear()
        mvarBackgrounds.Clear()
        RTicketsCodes = New GCollectionGRTicketCode
        RRentals = New GGenericCollection(Of GRRental)
        RRecycledKeycards = New GCollectionString
        PersoClient = Nothing
        For Each e As XmlElement In doc.DocumentElement.ChildNodes.OfType(Of XmlElement)()
            Select Case e.Name
                Case "Field" : mvarFields.Add(ReadValues(e, New GRField))
                Case "Background" : mvarBackgrounds.Add(ReadValues(e, New GRBackground))
                Case "TicketCode" : RTicketsCodes.Add(ReadValues(e, New GRTicketCode))
                Case "Rental" : RRentals.Add(ReadValues(e, New GRRental))
                Case "RecycledKeycard" : RRecycledKeycards.Add(e.GetAttribute("SerialNumber"))
                Case "PersoClient" : PersoClient = ReadValues(e, New GPersoClient)
            End Select
        Next
    End Sub

    Private Shared Function Members(ByVal Item As Object) As IEnumerable(Of MemberInfo)
        Dim t As Type = Item.GetType()
        Return t.GetFields(BindingFlags.Public Or BindingFlags.Instance).Cast(Of MemberInfo)().Concat( _
            t.GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0 AndAlso p.CanWrite))
    End Function
    Private Shared Function MemberType(ByVal m As MemberInfo) As Type
        Return If(TypeOf m Is FieldInfo, CType(m, FieldInfo).FieldType, CType(m, PropertyInfo).PropertyType)
    End Function
    Private Shared Function GetMember(ByVal m As MemberInfo, ByVal Item As Object) As Object
        Return If(TypeOf m Is FieldInfo, CType(m, FieldInfo).GetValue(Item), CType(m, PropertyInfo).GetValue(Item, Nothing))
    End Function

    ''' <summary>Writes the typed values, texts, numbers, flags, dates and enums of Item as attributes.</summary>
    Private Shared Sub WriteValues(ByVal Node As XmlNode, ByVal Item As Object)
        Dim e As XmlElement = CType(Node, XmlElement)
        For Each m As MemberInfo In Members(Item)
            Dim v As Object = GetMember(m, Item)
            Dim text As String = Nothing
            If TypeOf v Is GBString Then
                text = CType(v, GBString).Value
            ElseIf TypeOf v Is GBDate Then
                If Not CType(v, GBDate).DateIsNull() Then text = CType(v, GBDate).Value.ToString("s", CultureInfo.InvariantCulture)
            ElseIf TypeOf v Is GCodeAndCompany Then
                e.SetAttribute(m.Name & "CompanyCode", CType(v, GCodeAndCompany).CompanyCode)
                text = CType(v, GCodeAndCompany).Code
            ElseIf TypeOf v Is Date Then
                text = CDate(v).ToString("s", CultureInfo.InvariantCulture)
            ElseIf TypeOf v Is [Enum] Then
                text = Convert.ToInt64(v).ToString(CultureInfo.InvariantCulture)
            ElseIf v IsNot Nothing AndAlso (TypeOf v Is String OrElse v.GetType().IsPrimitive) Then
                text = Convert.ToString(v, CultureInfo.InvariantCulture)
            End If
            If text IsNot Nothing Then e.SetAttribute(m.Name, text)
        Next
    End Sub

    Private Shared Function ReadValues(Of T)(ByVal e As XmlElement, ByVal Item As T) As T
        For Each m As MemberInfo In Members(Item)
            If Not e.HasAttribute(m.Name) Then Continue For
            Dim text As String = e.GetAttribute(m.Name)
            Dim mt As Type = MemberType(m)
            Dim v As Object = Nothing
            If mt Is GetType(GBString) Then
                CType(GetMember(m, Item), GBString).Value = text
                Continue For
            ElseIf mt Is GetType(GBDate) Then
                CType(GetMember(m, Item), GBDate).Value = Date.Parse(text, CultureInfo.InvariantCulture)
                Continue For
            ElseIf mt Is GetType(GCodeAndCompany) Then
                v = New GCodeAndCompany(text, e.GetAttribute(m.Name & "CompanyCode"))
            ElseIf mt Is GetType(Date) Then
                v = Date.Parse(text, CultureInfo.InvariantCulture)
            ElseIf mt.IsEnum Then
                v = [Enum].ToObject(mt, Long.Parse(text, CultureInfo.InvariantCulture))
            ElseIf mt Is GetType(String) OrElse mt.IsPrimitive Then
                v = Convert.ChangeType(text, mt, CultureInfo.InvariantCulture)
            Else
                Continue For
            End If
            If TypeOf m Is FieldInfo Then
                CType(m, FieldInfo).SetValue(Item, v)
            ElseIf CType(m, PropertyInfo).CanWrite Then
                CType(m, PropertyInfo).SetValue(Item, v, Nothing)
            End If
        Next
        Return Item
    End Function
#End Region
End Class
