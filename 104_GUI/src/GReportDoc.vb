Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GBasic

''' <summary>
''' A report as the suite's modules describe it, in the manner of the Crystal Reports control:
''' its file, its formulas ("Name='text'"), parameters ("name;value;TRUE"), sort fields
''' ("{Table.Field}+" or "-"), record selection and database (Connect "DSN=..;UID=..;PWD=..;"),
''' each for the main report or, after SubreportToChange, for that subreport. Action = 1 makes the
''' report with the Crystal Reports engine and sends it to its Destination.
''' </summary>
Public Class GReportDoc
    ''' <summary>What is set for the main report or for one subreport.</summary>
    Private Class GReportPart
        Public ReadOnly Formulas As New GReportItems()
        Public ReadOnly SortFields As New GReportItems()
        Public SelectionFormula As String = ""
        Public Connect As String = ""
    End Class

    Private mvarMain As New GReportPart()
    Private mvarSubreports As New Dictionary(Of String, GReportPart)(StringComparer.OrdinalIgnoreCase)
    Private mvarPart As GReportPart = mvarMain
    Private mvarSubreportToChange As String = ""
    Private mvarParameters As New GReportItems()
    Private mvarMail As New MSMailParam()

    Public Property ReportFileName() As String = ""
    Public Property ReportTitle() As String = ""
    Public Property WindowTitle() As String = ""
    Public Property WindowState() As FormWindowState = FormWindowState.Normal
    Public Property Destination() As GReportViewer.DestinationEnum = GReportViewer.DestinationEnum.crptToWindow
    ''' <summary>The bottom margin of the printed page, in twips (0: the report's own).</summary>
    Public Property MarginBottom() As Integer
    ''' <summary>Where a report printed and stored (PrintAndStore) is kept.</summary>
    Public Property PDFName() As String = ""

    ''' <summary>Forgets everything set, back to an empty report.</summary>
    Public Sub Reset()
        mvarMain = New GReportPart()
        mvarSubreports.Clear()
        mvarPart = mvarMain
        mvarSubreportToChange = ""
        mvarParameters = New GReportItems()
        mvarMail = New MSMailParam()
        ReportFileName = ""
        ReportTitle = ""
        WindowTitle = ""
        WindowState = FormWindowState.Normal
        Destination = GReportViewer.DestinationEnum.crptToWindow
        MarginBottom = 0
        PDFName = ""
    End Sub

    ''' <summary>The subreport the next formulas, sorts, selection and Connect are for; "" the main report.</summary>
    Public Property SubreportToChange() As String
        Get
            Return mvarSubreportToChange
        End Get
        Set(ByVal Value As String)
            mvarSubreportToChange = If(Value, "")
            If mvarSubreportToChange = "" Then
                mvarPart = mvarMain
            ElseIf Not mvarSubreports.TryGetValue(mvarSubreportToChange, mvarPart) Then
                mvarPart = New GReportPart()
                mvarSubreports.Add(mvarSubreportToChange, mvarPart)
            End If
        End Set
    End Property

    ''' <summary>The formulas, by index: "Name='text'"; a text without a name ("''") sets nothing.</summary>
    Public ReadOnly Property FFormulas() As GReportItems
        Get
            Return mvarPart.Formulas
        End Get
    End Property
    Public Sub set_FFormulas(ByVal Index As Integer, ByVal Value As String)
        mvarPart.Formulas(Index) = Value
    End Sub

    Public ReadOnly Property Formulas() As GReportItems
        Get
            Return mvarPart.Formulas
        End Get
    End Property

    ''' <summary>The parameters, by index: "name;value;TRUE".</summary>
    Public ReadOnly Property ParameterFields() As GReportItems
        Get
            Return mvarParameters
        End Get
    End Property
    Public Sub set_ParameterFields(ByVal Index As Integer, ByVal Value As String)
        mvarParameters(Index) = Value
    End Sub

    ''' <summary>The sort fields, by index: "{Table.Field}" then + (ascending) or - (descending).</summary>
    Public ReadOnly Property SortFields() As GReportItems
        Get
            Return mvarPart.SortFields
        End Get
    End Property

    Public Property SelectionFormula() As String
        Get
            Return mvarPart.SelectionFormula
        End Get
        Set(ByVal Value As String)
            mvarPart.SelectionFormula = If(Value, "")
        End Set
    End Property

    ''' <summary>The database the report reads: "DSN=name;UID=user;PWD=password;".</summary>
    Public Property Connect() As String
        Get
            Return mvarPart.Connect
        End Get
        Set(ByVal Value As String)
            mvarPart.Connect = If(Value, "")
        End Set
    End Property

#Region "Mail"
    ''' <summary>The server and sender of a report sent by mail, and the file (PDF) it is attached as.</summary>
    Public Sub SetMailParam(ByVal Server As String, ByVal Port As Integer, ByVal From As String, ByVal AttachmentName As String, ByVal User As String, ByVal Password As String, ByVal SSL As Boolean)
        mvarMail.MSMail_Server = Server
        mvarMail.MSMail_Port = Port
        mvarMail.MSMail_From = From
        mvarMail.MSMail_AttachmentName = AttachmentName
        mvarMail.MSMail_User = User
        mvarMail.MSMail_Password = Password
        mvarMail.MSMail_SSL = SSL
    End Sub

    Public Property MSMail_ToList() As String
        Get
            Return mvarMail.MSMail_ToList
        End Get
        Set(ByVal Value As String)
            mvarMail.MSMail_ToList = Value
        End Set
    End Property
    Public Property MSMail_ccList() As String
        Get
            Return mvarMail.MSMail_ccList
        End Get
        Set(ByVal Value As String)
            mvarMail.MSMail_ccList = Value
        End Set
    End Property
    Public Property MSMail_bccList() As String
        Get
            Return mvarMail.MSMail_bccList
        End Get
        Set(ByVal Value As String)
            mvarMail.MSMail_bccList = Value
        End Set
    End Property
    Public Property MSMail_Subject() As String
        Get
            Return mvarMail.MSMail_Subject
        End Get
        Set(ByVal Value As String)
            mvarMail.MSMail_Subject = Value
        End Set
    End Property
    Public Property MSMail_Message() As String
        Get
            Return mvarMail.MSMail_Message
        End Get
        Set(ByVal Value As String)
            mvarMail.MSMail_Message = Value
        End Set
    End Property
#End Region

    ''' <summary>1 makes the report and sends it to its Destination. A failure is recorded on GB.Error and shown.</summary>
    Public Property Action() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)
            If Value = 1 Then PrintReport()
        End Set
    End Property

    ''' <summary>Makes the report and sends it to its Destination; False when that fails.</summary>
    Public Function PrintReport() As Boolean
        Dim doc As New ReportDocument()
        Try
            doc.Load(ReportFileName)
            Apply(doc, mvarMain)
            For Each subreport As KeyValuePair(Of String, GReportPart) In mvarSubreports
                Apply(doc.OpenSubreport(subreport.Key), subreport.Value)
            Next
            For Each parameter As String In mvarParameters.Values
                Dim parts() As String = parameter.Split(";"c)
                If parts.Length >= 2 AndAlso parts(0) <> "" Then doc.SetParameterValue(parts(0), parts(1))
            Next
            doc.SummaryInfo.ReportTitle = ReportTitle
            If MarginBottom > 0 Then
                Dim margins As PageMargins = doc.PrintOptions.PageMargins
                doc.PrintOptions.ApplyPageMargins(New PageMargins(margins.leftMargin, margins.topMargin, margins.rightMargin, MarginBottom))
            End If
            Select Case Destination
                Case GReportViewer.DestinationEnum.Printer
                    doc.PrintToPrinter(1, False, 0, 0)
                Case GReportViewer.DestinationEnum.Mail
                    doc.ExportToDisk(ExportFormatType.PortableDocFormat, mvarMail.MSMail_AttachmentName)
                    If Not mvarMail.Send() Then Return False
                Case GReportViewer.DestinationEnum.PrintAndStore
                    doc.ExportToDisk(ExportFormatType.PortableDocFormat, PDFName)
                    doc.PrintToPrinter(1, False, 0, 0)
                Case Else
                    Dim viewer As New GReportViewer()
                    viewer.Text = If(WindowTitle = "", ReportTitle, WindowTitle)
                    viewer.WindowState = WindowState
                    viewer.Show()
                    viewer.ReportSource = doc
            End Select
            Return True
        Catch ex As Exception
            GBasicGlobal.GB.Error.InitWithString(ex.Message, EErrorLevel.EError, "GReportDoc", "PrintReport", ReportFileName, ex.Message)
            GErrorMessage.Display(GBasicGlobal.GB.Error)
            Return False
        End Try
    End Function

    Private Shared Sub Apply(ByVal Doc As ReportDocument, ByVal Part As GReportPart)
        For Each formula As String In Part.Formulas.Values
            Dim equal As Integer = formula.IndexOf("="c)
            If equal > 0 Then Doc.DataDefinition.FormulaFields(formula.Substring(0, equal).Trim()).Text = formula.Substring(equal + 1)
        Next
        Dim index As Integer = 0
        For Each sort As String In Part.SortFields.Values
            ' The direction is written after the field ("{T.F}+") or before it ("-{T.F}").
            Dim field As String = sort.Trim().Trim("+"c, "-"c).Trim("{"c, "}"c)
            Dim dot As Integer = field.IndexOf("."c)
            If dot > 0 Then
                Doc.DataDefinition.SortFields(index).Field = Doc.Database.Tables(field.Substring(0, dot)).Fields(field.Substring(dot + 1))
                Doc.DataDefinition.SortFields(index).SortDirection = If(sort.Trim().EndsWith("-") OrElse sort.Trim().StartsWith("-"), SortDirection.DescendingOrder, SortDirection.AscendingOrder)
                index += 1
            End If
        Next
        If Part.SelectionFormula <> "" Then Doc.RecordSelectionFormula = Part.SelectionFormula
        If Part.Connect <> "" Then
            Dim dsn As String = "", user As String = "", password As String = ""
            For Each item As String In Part.Connect.Split(";"c)
                Dim equal As Integer = item.IndexOf("="c)
                If equal <= 0 Then Continue For
                Select Case item.Substring(0, equal).Trim().ToUpperInvariant()
                    Case "DSN" : dsn = item.Substring(equal + 1)
                    Case "UID" : user = item.Substring(equal + 1)
                    Case "PWD" : password = item.Substring(equal + 1)
                End Select
            Next
            Doc.SetDatabaseLogon(user, password, dsn, "")
        End If
    End Sub
End Class

''' <summary>Texts of a report by index (its formulas, parameters or sort fields), in index order.</summary>
Public Class GReportItems
    Private ReadOnly mvarItems As New SortedDictionary(Of Integer, String)

    Default Public Property Item(ByVal Index As Integer) As String
        Get
            Dim value As String = ""
            mvarItems.TryGetValue(Index, value)
            Return value
        End Get
        Set(ByVal Value As String)
            mvarItems(Index) = If(Value, "")
        End Set
    End Property

    Friend ReadOnly Property Values() As IEnumerable(Of String)
        Get
            Return mvarItems.Values
        End Get
    End Property
End Class

''' <summary>The window a report is shown in (GReportDoc with Destination crptToWindow).</summary>
Public Class GReportViewer
    Inherits Form

    ''' <summary>Where GReportDoc sends a report.</summary>
    Public Enum DestinationEnum
        crptToWindow = 0
        Printer = 1
        ''' <summary>Sent by mail, attached as PDF.</summary>
        Mail = 2
        ''' <summary>Printed, and kept as PDF at GReportDoc.PDFName.</summary>
        PrintAndStore = 3
    End Enum

    Private ReadOnly mvarViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer()

    Public Sub New()
        mvarViewer.Dock = DockStyle.Fill
        Controls.Add(mvarViewer)
        Size = New Size(800, 600)
    End Sub

    ''' <summary>The report shown.</summary>
    Public Property ReportSource() As Object
        Get
            Return mvarViewer.ReportSource
        End Get
        Set(ByVal Value As Object)
            mvarViewer.ReportSource = Value
        End Set
    End Property
End Class

''' <summary>A mail and the server that sends it.</summary>
Public Class MSMailParam
    Public Property MSMail_Server() As String = ""
    Public Property MSMail_Port() As Integer = 25
    Public Property MSMail_User() As String = ""
    Public Property MSMail_Password() As String = ""
    Public Property MSMail_SSL() As Boolean
    Public Property MSMail_From() As String = ""
    Public Property MSMail_ToList() As String = ""
    Public Property MSMail_ccList() As String = ""
    Public Property MSMail_bccList() As String = ""
    Public Property MSMail_Subject() As String = ""
    Public Property MSMail_Message() As String = ""
    ''' <summary>The file attached to the mail ("" none).</summary>
    Public Property MSMail_AttachmentName() As String = ""
    Public Property MSMail_DeliveryNotification() As Boolean

    ''' <summary>Sends the mail; a failure is recorded on GB.Error.</summary>
    Friend Function Send() As Boolean
        Try
            Using mail As New System.Net.Mail.MailMessage()
                mail.From = New System.Net.Mail.MailAddress(MSMail_From)
                AddAddresses(mail.To, MSMail_ToList)
                AddAddresses(mail.CC, MSMail_ccList)
                AddAddresses(mail.Bcc, MSMail_bccList)
                mail.Subject = If(MSMail_Subject, "")
                mail.Body = If(MSMail_Message, "")
                If MSMail_DeliveryNotification Then mail.DeliveryNotificationOptions = System.Net.Mail.DeliveryNotificationOptions.OnSuccess
                If Not String.IsNullOrEmpty(MSMail_AttachmentName) Then mail.Attachments.Add(New System.Net.Mail.Attachment(MSMail_AttachmentName))
                Using client As New System.Net.Mail.SmtpClient(MSMail_Server, MSMail_Port)
                    client.EnableSsl = MSMail_SSL
                    If MSMail_User <> "" Then client.Credentials = New System.Net.NetworkCredential(MSMail_User, MSMail_Password)
                    client.Send(mail)
                End Using
            End Using
            Return True
        Catch ex As Exception
            GBasicGlobal.GB.Error.InitWithString(ex.Message, EErrorLevel.EError, "MSMailParam", "Send", MSMail_ToList, ex.Message)
            Return False
        End Try
    End Function

    Private Shared Sub AddAddresses(ByVal List As System.Net.Mail.MailAddressCollection, ByVal Addresses As String)
        If String.IsNullOrEmpty(Addresses) Then Return
        For Each address As String In Addresses.Split(";"c, ","c)
            If address.Trim() <> "" Then List.Add(address.Trim())
        Next
    End Sub
End Class
