Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A printing format (table PrintingFormat): the layout of what a printer prints on a support.
''' The values it prints are those GD holds to edit (GD.CardNumberToEdit, ...).
''' </summary>
Public Class GPrintingFormat
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    ''' <summary>The support's width and height in millimetres.</summary>
    Public Property XDim As Integer
    Public Property YDim As Integer

    ''' <summary>
    ''' Fills the device request with this format (its size, its backgrounds, its fields of table
    ''' PrintingFormatField, in their order) and adds it to the queue (Preview: only fills it). A
    ''' VariableText field's Info names the value it prints: a property of GD (CardNumberToEdit,
    ''' NumControlTicketToEdit, ...) or the key of one of GD's client values (ClientNameToEdit, ...).
    ''' False when the format's rows can't be read or the request can't be added.
    ''' </summary>
    Public Function PrepareToEdit(ByVal Request As GDevice.GRequest, Optional ByVal Preview As Boolean = False) As Boolean
        Request.PrintingFormatCode.Value = Code.Value
        Request.PrintingFormatXDim = XDim
        Request.PrintingFormatYDim = YDim
        Dim where As String = GMData.Where("CompanyCode", CompanyCode, "PrintingFormat_Code", Code)
        Dim fields As List(Of GDevice.GRField) = GMData.FindAll(Of GDevice.GRField)("SELECT * FROM PrintingFormatField" & where & " ORDER BY Number", "PrepareToEdit")
        Dim backgrounds As List(Of GDevice.GRBackground) = GMData.FindAll(Of GDevice.GRBackground)("SELECT * FROM PrintingFormatBackground" & where & " ORDER BY BackgroundCode", "PrepareToEdit")
        If fields Is Nothing OrElse backgrounds Is Nothing Then Return False
        Request.Backgrounds.AddRange(backgrounds)
        For Each f As GDevice.GRField In fields
            If f.FieldType = GDevice.EFieldType.VariableText Then f.Info = ValueToEdit(f.Info)
            Request.Fields.Add(f)
        Next
        If Preview Then Return True
        Return Request.AddNew()
    End Function

    ''' <summary>The value GD holds to edit under Name ("" when none); a date as dd/MM/yyyy.</summary>
    Private Shared Function ValueToEdit(ByVal Name As String) As String
        Dim p As Reflection.PropertyInfo = GetType(GGData).GetProperty(Name)
        If p Is Nothing Then
            If GDI.ClientValuesToEdit IsNot Nothing AndAlso GDI.ClientValuesToEdit.ExistItem(Name) Then Return GDI.ClientValuesToEdit(Name)
            Return ""
        End If
        Dim v As Object = p.GetValue(GDI, Nothing)
        If TypeOf v Is GBDate Then Return If(CType(v, GBDate).DateIsNull(), "", CType(v, GBDate).Value.ToString("dd/MM/yyyy"))
        If TypeOf v Is GBString Then Return CType(v, GBString).Value
        Return If(v Is Nothing, "", CStr(v))
    End Function
End Class

''' <summary>
''' Where a support is printed (table PrintSupport): the printer (PrinterCode, of the device
''' layer) and its paper source, for a type of support (SupportType, of the device layer).
''' Printer is the device layer's printer of PrinterCode.
''' </summary>
Public Class GPrintSupport
    Public Property CompanyCode As New GBString
    Public Property Support_Code As New GBString
    Public Property SupportType As Integer
    Public Property PrinterCode As New GBString
    Public Property PrinterSource As New GBString
    Public Property Support As New GSupport
    Public Property Printer As Object

    Private Shared Function Find(ByVal Condition As String) As GPrintSupport()
        Dim list As List(Of GPrintSupport) = GMData.FindAll(Of GPrintSupport)("SELECT * FROM PrintSupport" & Condition & " ORDER BY CompanyCode, Support_Code", "FindPrintSupport")
        If list Is Nothing Then Return Nothing
        For Each ps As GPrintSupport In list
            GDI.FindSupport(ps.CompanyCode, ps.Support_Code, ps.Support)
            ps.Printer = GDevice.GPrinter.GetPrinter(CInt(Val(ps.PrinterCode.Value)))
        Next
        Return list.ToArray()
    End Function

    ''' <summary>The print support of the support SupportCode for SupportType (0: any type); Nothing when none.</summary>
    Public Shared Function FindValidPrintSupport(ByVal CompanyCode As String, ByVal SupportCode As String, ByVal SupportType As Integer) As GPrintSupport
        Dim found() As GPrintSupport = Find(GMData.Where("CompanyCode", CompanyCode, "Support_Code", SupportCode) & If(SupportType = 0, "", " AND SupportType=" & SupportType))
        If found Is Nothing OrElse found.Length = 0 Then Return Nothing
        Return found(0)
    End Function
    Public Shared Function FindValidPrintSupport(ByVal Support As GCodeAndCompany, ByVal SupportType As Integer) As GPrintSupport
        Return FindValidPrintSupport(Support.CompanyCode, Support.Code, SupportType)
    End Function

    ''' <summary>The print supports of the printer (its code, or an object whose PrinterCode gives it) for SupportType.</summary>
    Public Shared Function FindAllSupportsForPrinter(ByVal Printer As Object, ByVal SupportType As Integer) As GPrintSupport()
        Dim code As String = If(TypeOf Printer Is String, CStr(Printer), CStr(CallByName(Printer, "PrinterCode", CallType.Get)))
        Return Find(GMData.Where("PrinterCode", code, "SupportType", SupportType))
    End Function
End Class

''' <summary>Where a support is read (table ViewSupport): the reader (ReaderCode, of the device layer) and its source.</summary>
Public Class GViewSupport
    Public Property CompanyCode As New GBString
    Public Property Support_Code As New GBString
    Public Property ReaderCode As New GBString
    Public Property ReaderSource As New GBString
    Public Property Support As New GSupport
    Public Property Reader As Object

    ''' <summary>The view support of the support Key (its code and company); Nothing when none, or when its reader is not one of this machine's (GDevice.ini).</summary>
    Public Shared Function GetViewSupport(ByVal Key As GCodeAndCompany) As GViewSupport
        Dim list As List(Of GViewSupport) = GMData.FindAll(Of GViewSupport)("SELECT * FROM ViewSupport" & GMData.Where("CompanyCode", Key.CompanyCode, "Support_Code", Key.Code), "GetViewSupport")
        If list Is Nothing OrElse list.Count = 0 Then Return Nothing
        GDI.FindSupport(list(0).CompanyCode, list(0).Support_Code, list(0).Support)
        list(0).Reader = GDevice.GReader.GetReader(CInt(Val(list(0).ReaderCode.Value)))
        If list(0).Reader Is Nothing Then Return Nothing
        Return list(0)
    End Function

    ''' <summary>What a list of view supports shows: the support's label and its reader's name.</summary>
    Public Overrides Function ToString() As String
        Dim text As String = If(Support.Label.Value <> "", Support.Label.Value, Support_Code.Value)
        If Reader IsNot Nothing Then text &= " (" & CStr(CallByName(Reader, "Name", CallType.Get)) & ")"
        Return text
    End Function
End Class

''' <summary>How a coder prints a support at a cash desk (table PrintParameters): its strobe times and rewrite mode.</summary>
Public Class PrintParameters
    Public Property UseMetamorphosis As Boolean
    Public Property IsThermoRewrite As Boolean
    Public Property EraseLength As Integer
    Public Property EraseTime As Integer
    Public Property FastEraseTime As Integer
    Public Property HeatingTime As Integer

    Public Sub New()
    End Sub
    ''' <summary>Parameters set by hand (a coder's test print).</summary>
    Public Sub New(ByVal UseMetamorphosis As Boolean, ByVal HeatingTime As Integer, ByVal EraseTime As Integer, ByVal FastEraseTime As Integer, ByVal IsThermoRewrite As Boolean, ByVal EraseLength As Integer)
        Me.UseMetamorphosis = UseMetamorphosis
        Me.HeatingTime = HeatingTime
        Me.EraseTime = EraseTime
        Me.FastEraseTime = FastEraseTime
        Me.IsThermoRewrite = IsThermoRewrite
        Me.EraseLength = EraseLength
    End Sub

    ''' <summary>The parameters of the support for the coder family at the cash desk; the defaults when none is set.</summary>
    Public Shared Function GetFromSupportAndCoder(ByVal Support As GCodeAndCompany, ByVal CoderFamily As Integer, ByVal CashDesk As GCodeAndCompany) As PrintParameters
        Dim p As New PrintParameters()
        Dim list As List(Of PrintParameters) = GMData.FindAll(Of PrintParameters)("SELECT * FROM PrintParameters" & GMData.Where("Support_CompanyCode", Support.CompanyCode, "Support_Code", Support.Code, "CoderFamily", CoderFamily, "CashDesk_CompanyCode", CashDesk.CompanyCode, "CashDesk_Code", CashDesk.Code), "GetFromSupportAndCoder")
        If list IsNot Nothing AndAlso list.Count > 0 Then p = list(0)
        Return p
    End Function
End Class
