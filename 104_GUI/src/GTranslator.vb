Option Strict Off
Option Explicit On

''' <summary>GUI's texts in the user's language (GU.Translator), read from GUI's message file.</summary>
Public Class GTranslator
    Private ReadOnly mvarGU As GGUI

    Friend Sub New(ByVal GU As GGUI)
        mvarGU = GU
    End Sub

    ''' <summary>One of the suite's global texts (a button's caption keeps its access key, "&amp;OK").</summary>
    Public Function GetGlobalMessage(ByVal Message As EGGUIDglobalMessages) As String
        Return mvarGU.FindMessage(EGUIDomain.EGUIDGlobalMessages, Message)
    End Function

    ''' <summary>A caption without its access key marks: "&amp;Annuler" gives "Annuler", "&amp;&amp;" gives "&amp;".</summary>
    Public Function GetCleanMessage(ByVal Message As String) As String
        If Message Is Nothing Then Return ""
        Return Message.Replace("&&", ChrW(0)).Replace("&", "").Replace(ChrW(0), "&")
    End Function

    Public Function GetMonthLabel(ByVal Month As EGUIMonthLabel) As String
        Return mvarGU.FindMessage(EGUIDomain.EGUIDMonth, Month)
    End Function
End Class
