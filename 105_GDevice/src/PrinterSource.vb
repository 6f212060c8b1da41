Option Strict Off
Option Explicit On

''' <summary>
''' What a printer's paper source (GDeclaration.EPaperSource, as a sale's support records it) feeds:
''' paper (a tray of paper tickets, the virtual printer's page, a paper permit) or a card.
''' </summary>
Public Class PrinterSource
    Public ReadOnly Property Source As EPaperSource
    Public ReadOnly Property IsPaper As Boolean

    Private Sub New(ByVal Source As EPaperSource, ByVal IsPaper As Boolean)
        Me.Source = Source
        Me.IsPaper = IsPaper
    End Sub

    ''' <summary>The source of a stored paper source number; an unknown number feeds no paper.</summary>
    Public Shared Function GetKnownPrinterSource(ByVal PaperSource As Integer) As PrinterSource
        Select Case CType(PaperSource, EPaperSource)
            Case EPaperSource.ESourceA, EPaperSource.epsVirtual, EPaperSource.epsPermit
                Return New PrinterSource(CType(PaperSource, EPaperSource), True)
            Case Else
                Return New PrinterSource(CType(PaperSource, EPaperSource), False)
        End Select
    End Function
End Class
