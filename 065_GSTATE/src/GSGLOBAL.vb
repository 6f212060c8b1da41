' Constructing it creates the GSTT state object if it is absent, which clears InitOK, and resets
' the log at a fixed path; GSTA returns GSTT.
Option Strict Off
Option Explicit On

Imports GBasic

<System.Runtime.InteropServices.ProgId("GSGLobal_NET.GSGLobal")> Public Class GSGLobal
	
	Public ReadOnly Property GSTA() As GGState
		Get
			GSTA = GSTT
		End Get
	End Property
	
	Private Sub Class_Initialize_Renamed()
		If GSTT Is Nothing Then
			GSTT = New GGState
			InitOK = False
		End If
	End Sub
	
	Public Sub New()
        MyBase.New()
		Class_Initialize_Renamed()
        log.Init("C:\gstate.log")
        log.Reset()
	End Sub
	
End Class
