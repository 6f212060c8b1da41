' Lets the user pick a date and saves it to a text file as a six-digit ddmmyy line. On load, the
' form reads a settings file to set Path to a folder, then fills the date picker from bilinf0.txt
' in that folder, or with the current time when that file is absent. Clicking OK rewrites the file
' with the picked date and ends the program. A shared default instance follows the VB6 pattern,
' set by the constructor or created on demand by DefInstance.
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class FrmDateRem
    Inherits System.Windows.Forms.Form
    Private Shared m_vb6FormDefInstance As FrmDateRem
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Folder holding bilinf0.txt, filled by init from the path_bil line of the settings file.
    ''' </summary>
    Public Path As String

    <System.STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.FrmDateRem)
    End Sub

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As FrmDateRem
        Get
            ' A missing or disposed instance is recreated; the flag makes the constructor adopt
            ' the new form as the default.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New FrmDateRem()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As FrmDateRem)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOK.Click
        Dim Fich As Short
        Fich = FreeFile()
        FileOpen(Fich, Path & "\bilinf0.txt", OpenMode.Output)
        ' For example 5 March 2024 is written as "050324", the layout the Load handler splits back
        ' apart.
        PrintLine(Fich, VB6.Format(DatePckr.Value, "ddmmyy"))
        FileClose(Fich)
        End
    End Sub
    Private Sub FrmDateRem_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        CmdOK.Focus()
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub FrmDateRem_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Fch As String
        Dim Fich As Short
        Dim Lig As String
        Dim Nfich As String
        Application.EnableVisualStyles()
        ' The settings file and date file are only read when Init(True) returns True; otherwise
        ' the picker keeps its designer value.
        If GBasicGBGlobal_definst.GB.Init(True) Then
            Nfich = GBasicGBGlobal_definst.GB.G7Path & "\specific\interfac\regvt.ini"
            Fch = Dir(Nfich, FileAttribute.Normal)
            ' Without the settings file Path cannot be found, so the program stops.
            If Fch <> "" Then
                Me.init(Nfich)
            Else
                MsgBox("fichier d'initialisation manquant", MsgBoxStyle.Critical)
                End
            End If
            Nfich = Path & "\bilinf0.txt"
            Fch = Dir(Nfich, FileAttribute.Normal)
            If Fch <> "" Then
                '-------ouverture et lecture de la date provisoire----------
                Fich = FreeFile()
                FileOpen(Fich, Nfich, OpenMode.Input)
                Lig = LineInput(Fich)
                ' Rebuilds "050324" as "05/03/24" so CDate can parse it under the current
                ' culture's date order.
                Fch = Strings.Left(Lig, 2)
                Fch = Fch & "/"
                Fch = Fch & Mid(Lig, 3, 2)
                Fch = Fch & "/"
                Fch = Fch & Strings.Right(Lig, 2)
                FileClose(Fich)
                '---------------------------------------------------------------
                DatePckr.Value = CDate(Fch)
            Else
                DatePckr.Value = Now
            End If
        End If
    End Sub
    Public Function init(ByVal Nfich As String) As Boolean
        Dim Lig As String
        Dim P As Integer
        Dim Ret As Integer
        Dim txt As StreamReader
        Ret = 0
        Try
            txt = New StreamReader(Nfich)
            Do Until txt.EndOfStream
                Lig = txt.ReadLine
                P = InStr(Lig, "path_bil")
                If P > 0 Then
                    P = InStr(Lig, "=")
                    Ret = -1
                    ' Keeps the text after the first "=": "path_bil=C:\data" gives P = 9, Len 16,
                    ' so Right takes 7 characters, "C:\data". A later matching line overwrites an
                    ' earlier one.
                    Path = Strings.Right(Lig, Len(Lig) - P)
                End If
            Loop
            txt.Close()
        Catch ex As Exception
            ' Any read error returns False and leaves Path as it was.
            init = False
            Exit Function
        End Try
        ' True only when at least one line contained path_bil.
        init = Ret <> 0
    End Function

    Private Sub DatePckr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatePckr.LostFocus
        ' Focus always returns to OK once the picker is left.
        CmdOK.Focus()
    End Sub
End Class
