' Shared state read and written by the report and consumption screens: the single control
' instance, the loaded messages and the filter values passed between the forms.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Security

Module GGlobal

    Public GWGSDCI As GWGSDControl.GGWGSDControl
    Public MMessage As GBasic.GMMessage

    Public WindowMode As GDeclaration.ECallWindow
    Public Chid As String
    Public SerialNum As String
    Public ControlNum As String
    Public CashdeskNum As String
    Public StartDate As String
    Public EndDate As String

End Module
