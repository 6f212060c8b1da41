' Holds the stock GUI's settings and exposes them as properties. Init loads every value once from
' GUIStock.ini in the INI folder under GB.GPath, through a single GBasic.GConfig object, and turns
' file names into full paths. The read-only properties then return those fields. Each read-write
' property updates its field and immediately writes the value back to the same section and key
' that Init reads, so the next Init picks it up. Only Init points Config at the file, so Init is
' expected to run before any setter.
Option Strict Off
Option Explicit On

Imports System

Public Class GConfig
    ''' <summary>
    ''' Shared by Init and every setter; all reads and writes of GUIStock.ini go through this one
    ''' object.
    ''' </summary>
    Dim Config As New GBasic.GConfig

    Private mvarHelpPath As String ' local copy
    Private mvarPicturePath As String ' local copy
    Private mvarDBMessagePath As String ' local copy
    Private mvarAdjust_DefaultReasonCode As String ' local copy
    ''' <summary>
    ''' Init assigns it only when ReadDate succeeds; otherwise it keeps the value it was constructed
    ''' with.
    ''' </summary>
    Private mvarAdjust_DefaultStartDate As New GBasic.gBDate
    Private mvarConsolid_DefaultReasonCode As String
    ''' <summary>
    ''' Data source name that GGlobal.connectCR places after DSN= in a report connection string; it
    ''' defaults to GReportStock when the key is absent.
    ''' </summary>
    Private mvarWDSN As String
    ''' <summary>
    ''' After Init this holds a full path, not the relative value found in the INI.
    ''' </summary>
    Private mvarReport_FlowBookPath As String
    Private mvarReport_DefaultStartDate As New GBasic.gBDate
    Private mvarReport_DefaultEndDate As New GBasic.gBDate
    Private mvarReport_ContingentBookPath As String
    Private mvarReport_DetailContingentBook As String

    Public ReadOnly Property Report_FlowBookPath() As String
        Get
            Report_FlowBookPath = mvarReport_FlowBookPath
        End Get
    End Property


    Public ReadOnly Property Report_ContingentBookPath() As String
        Get
            Report_ContingentBookPath = mvarReport_ContingentBookPath
        End Get
    End Property

    Public ReadOnly Property Report_DetailContingentBook() As String
        Get
            Report_DetailContingentBook = mvarReport_DetailContingentBook
        End Get
    End Property


    Public ReadOnly Property WDSN() As String
        Get
            WDSN = mvarWDSN
        End Get
    End Property


    Public ReadOnly Property DBMessagePath() As String
        Get
            DBMessagePath = mvarDBMessagePath
        End Get
    End Property

    Public ReadOnly Property HelpPath() As String
        Get
            HelpPath = mvarHelpPath
        End Get
    End Property

    ''' <summary>
    ''' Unlike HelpPath, the picture value is kept exactly as read, with no folder prefix, and the
    ''' setter writes it back unchanged.
    ''' </summary>
    Public Property PicturePath() As String
        Get
            PicturePath = mvarPicturePath
        End Get
        Set(ByVal Value As String)
            mvarPicturePath = Value
            Config.WriteString("Parameters", "Picture", mvarPicturePath)
        End Set
    End Property

    Public Property Adjust_DefaultReasonCode() As String
        Get
            Adjust_DefaultReasonCode = mvarAdjust_DefaultReasonCode
        End Get
        Set(ByVal Value As String)
            mvarAdjust_DefaultReasonCode = Value
            Config.WriteString("Adjustment", "DefaultReasonCode", mvarAdjust_DefaultReasonCode)
        End Set
    End Property


    ''' <summary>
    ''' The getter returns the in-memory value, and the setter writes to the Report section at once
    ''' rather than waiting for a save step.
    ''' </summary>
    Public Property Report_DefaultStartDate() As Date
        Get
            Report_DefaultStartDate = mvarReport_DefaultStartDate.Value
        End Get
        Set(ByVal Value As Date)
            mvarReport_DefaultStartDate.Value = Value
            Config.WriteDate("Report", "DefaultStartDate", mvarReport_DefaultStartDate.Value)
        End Set
    End Property

    Public Property Report_DefaultEndDate() As Date
        Get
            Report_DefaultEndDate = mvarReport_DefaultEndDate.Value
        End Get
        Set(ByVal Value As Date)
            mvarReport_DefaultEndDate.Value = Value
            Config.WriteDate("Report", "DefaultEndDate", mvarReport_DefaultEndDate.Value)
        End Set
    End Property

    Public Property Adjust_DefaultStartDate() As Date
        Get
            Adjust_DefaultStartDate = mvarAdjust_DefaultStartDate.Value
        End Get
        Set(ByVal Value As Date)
            mvarAdjust_DefaultStartDate.Value = Value
            Config.WriteDate("Adjustment", "DefaultStartDate", mvarAdjust_DefaultStartDate.Value)
        End Set
    End Property

    Public Property Consolid_DefaultReasonCode() As String
        Get
            Consolid_DefaultReasonCode = mvarConsolid_DefaultReasonCode
        End Get
        Set(ByVal Value As String)
            mvarConsolid_DefaultReasonCode = Value
            Config.WriteString("Consolidation", "DefaultReasonCode", mvarConsolid_DefaultReasonCode)
        End Set
    End Property

    Public Sub Init()
        ' Every later ReadString, ReadDate, WriteString and WriteDate call in this class acts on
        ' the file set here.
        Config.Init(GGlobal.GBasicGBGlobal_definst.GB.GPath & "\INI\GUIStock.ini")

        Config.ReadString("Database", "Message", "", mvarDBMessagePath)
        ' Only a non-empty name is prefixed, so an absent key leaves DBMessagePath empty instead
        ' of becoming a bare folder path ending in a backslash.
        If mvarDBMessagePath <> "" Then mvarDBMessagePath = GGlobal.GBasicGBGlobal_definst.GB.G7Path & "\" & mvarDBMessagePath

        Config.ReadString("Help", "HelpFile", "", mvarHelpPath)
        ' Same rule as the message file, but rooted at GHelpPath.
        If mvarHelpPath <> "" Then mvarHelpPath = GGlobal.GBasicGBGlobal_definst.GB.GHelpPath & "\" & mvarHelpPath


        Config.ReadString("Database", "GReportStock", "GReportStock", mvarWDSN)

        ' The defaults are relative to G7Path; for example, with no FlowBook key the field ends up
        ' as G7Path & "\DesignReport\STKFlowBook.rpt".
        Config.ReadString("Report", "FlowBook", "DesignReport\STKFlowBook.rpt", mvarReport_FlowBookPath)

        Config.ReadString("Report", "ContingentBook", "DesignReport\STKContingentBook.rpt", mvarReport_ContingentBookPath)

        Config.ReadString("Report", "DetailContingentBook", "DesignReport\STKContingentDetail.rpt", mvarReport_DetailContingentBook)
        ' Unlike the message and help files, the three report paths are prefixed unconditionally,
        ' so an empty or already absolute INI value still gets G7Path and a backslash in front.
        mvarReport_FlowBookPath = GGlobal.GBasicGBGlobal_definst.GB.G7Path & "\" & mvarReport_FlowBookPath

        mvarReport_ContingentBookPath = GGlobal.GBasicGBGlobal_definst.GB.G7Path & "\" & mvarReport_ContingentBookPath

        mvarReport_DetailContingentBook = GGlobal.GBasicGBGlobal_definst.GB.G7Path & "\" & mvarReport_DetailContingentBook

        ' dt is shared by all three date reads; its value is copied only when ReadDate returns
        ' True, so a missing date leaves the field untouched.
        Dim dt As Date
        If Config.ReadDate("Report", "DefaultStartDate", dt) Then
            mvarReport_DefaultStartDate.Value = dt
        End If

        If Config.ReadDate("Report", "DefaultEndDate", dt) Then
            mvarReport_DefaultEndDate.Value = dt
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''Niveau Application
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Config.ReadString("Parameters", "Picture", "", mvarPicturePath)
        ' These keys are the ones the property setters write, so these reads pick up values saved
        ' in an earlier session.
        Config.ReadString("Adjustment", "DefaultReasonCode", "", mvarAdjust_DefaultReasonCode)
        If Config.ReadDate("Adjustment", "DefaultStartDate", dt) Then
            mvarAdjust_DefaultStartDate.Value = dt
        End If

        Config.ReadString("Consolidation", "DefaultReasonCode", "", mvarConsolid_DefaultReasonCode)


    End Sub


End Class
