' Holds process-wide settings and small helpers. init fills three path fields from a key=value
' settings file, and GetCommandLine sets ProcAuto from the command line. DBPath, DefPathB and
' DefPathS stay Nothing until init has run.
Option Strict Off
Option Explicit On

Imports System
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GBasic
Imports GData
Module General
	Public DirAppli As String
	Public DBPath As String
	Public DefPathB As String
	Public DefPathS As String
	Public FichIntf As String
    Public Action As String
    Public Nom As String
    Public Prenom As String
	Public ProcAuto As Boolean
	Public ParamAble As Boolean
	Public InterAble As Boolean
    Public Derconn As Date
	
    ''' <summary>
    ''' Centres the form on the primary screen by taking half the difference between screen size and
    ''' form size on each axis, in twips, then converting back to pixels; SetBounds then reapplies
    ''' that position and size.
    ''' </summary>
    Public Sub Centrer(ByRef fen As System.Windows.Forms.Form)
        fen.Top = CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(fen.Height)) / 2))
        fen.Left = CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(fen.Width)) / 2))
        fen.SetBounds(CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fen.Left))), CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fen.Top))), CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fen.Width))), CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fen.Height))))
	End Sub
	
	Public Sub GetCommandLine()
		Dim i, lg As Short
		Dim Car As String
		Dim Ligne As String
        Dim mot As String
		
		mot = ""
		ProcAuto = False
		
		Car = Command()
		lg = Len(Car)
		
		' Builds words one character at a time and resets at each space or tab. The test runs
		' after every character, so any word that starts with AUTO, in any letter case, sets
		' ProcAuto.
		For i = 1 To lg
			Ligne = Mid(Car, i, 1)
			If Ligne <> " " And Ligne <> vbTab Then
				mot = mot & Ligne
			Else
				mot = ""
			End If
			
			If UCase(mot) = "AUTO" Then ProcAuto = True
		Next 
	End Sub
	
	''' <summary>
	''' Returns False when the file is missing or reading it throws, and True otherwise, even if no
	''' key was found.
	''' </summary>
	Public Function init(ByRef Nfich As String) As Boolean
		Dim a, b As String
		Dim pos As Short
		
		If Dir(Nfich) <> "" Then
			Try 
				
				Dim MyStream As New System.IO.StreamReader(Nfich)
				
				Do Until MyStream.EndOfStream
					
					'Read a line from the file
					a = MyStream.ReadLine()
					' A line matches when it contains the key anywhere, and the value is
					' everything after the first =. For path_db=C:\x, pos is 8 and Right takes the
					' last 4 of 12 characters. A line without = is taken whole, and a later match
					' overwrites an earlier one.
					If InStr(a, "path_bil") > 0 Then
						pos = InStr(a, "=")
						DefPathB = Right(a, Len(a) - pos)
					End If
					If InStr(a, "path_db") > 0 Then
						pos = InStr(a, "=")
						DBPath = Right(a, Len(a) - pos)
					End If
					If InStr(a, "path_sav") > 0 Then
						pos = InStr(a, "=")
						DefPathS = Right(a, Len(a) - pos)
					End If
				Loop 
				
				'Close the StreamReader object to release resources
				MyStream.Close()
				
			Catch ex As Exception
				init = False
				Exit Function
			End Try
			init = True
		Else
			init = False
		End If
		
	End Function
	
	''' <summary>
	''' Rewrites the caller's string with each leading zero turned into a space, so the length is
	''' kept: 0042 becomes two spaces then 42, and 000 becomes three spaces.
	''' </summary>
	Public Sub VireZero(ByRef src As String)
		Dim l As Short
		Dim car, dst As String
		Dim loop0 As Short
		
		dst = ""
		l = Len(src)
		For loop0 = 1 To l
			car = Mid(src, loop0, 1)
			If car = "0" Then
				dst = dst & " "
			Else
				dst = dst & car
				dst = dst & Right(src, l - loop0)
				Exit For
			End If
		Next 
		
		src = dst
	End Sub
	
End Module
