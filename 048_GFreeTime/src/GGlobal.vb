''' <summary>
''' Holds process-wide state for the component: the single GGFreeTime, configuration, database,
''' message and model helpers, plus a parser for "code label" list items.
''' </summary>
Friend Module GGlobal

  Public InitOK As Boolean
  Public GFREETIME_I As New GGFreeTime

  'Structures
  Public Config As New GBasic.GConfig
  Public MDB As GBasic.GMDB
  Public MMessage As New GBasic.GMMessage
  Public MHelp As New GBasic.GMHelp
  Public MManagementModel As New GMManagementModel

  Public ContinueWithCard As Boolean

  Public Enum EGFreeTimeDomain
    EDGGFreeTime
    EDReportManagementModel
    EDmdiManagementModel
    EDfrmCard
  End Enum

  Public Sub GetCodeFromItem(ByVal s As String, ByRef Code As String, Optional ByRef Label As String = "")
    Dim Li As Integer
    Code = ""
    Label = ""
    If s = "" Then Exit Sub
    ' Splitting at the first space turns "A12  Ski pass" into Code "A12" and Label "Ski pass";
    ' with no space, everything goes to Code.
    Li = InStr(s, " ")
    If Li = 0 Then
      Code = s
      Exit Sub
    End If
    Code = Left(s, Li - 1)
    Label = Mid(s, Li + 1)
    Label = Trim(Label)
  End Sub
End Module
