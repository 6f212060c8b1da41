Option Strict Off
Option Explicit On

''' <summary>The access-control parts' enumerations.</summary>
Public NotInheritable Class GSDEnum
    Private Sub New()
    End Sub

    ''' <summary>The message domains of the parts that import access-control products (their message database).</summary>
    Public Enum EMessage
        ''' <summary>The import's labels and errors.</summary>
        EMessageMetc = 1
    End Enum
End Class
