' Holds the settings shared across the forms, filled from the ini file and the command line, plus
' text helpers. init loads the three path values that FrmDeb needs before its other startup steps,
' and Action carries the chosen operation from FrmDeb to FrmPrcss.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Module General

    ''' <summary>
    ''' DBPath, DefPathB and DefPathS are filled by init; Action is written by FrmDeb and read by
    ''' FrmPrcss.
    ''' </summary>
    Public DirAppli As String
    Public DBPath As String
    Public DefPathB As String
    Public DefPathS As String
    Public FichIntf As String
    Public Action As String
    Public CarnAct As String
    Public Nom As String
    Public Prenom As String

    Public ProcAuto As Boolean


    Public ParamAble As Boolean
    Public InterAble As Boolean
    Public Derconn As Date


    Sub Centrer(ByRef fen As Form)

        fen.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(fen.Height)) / 2)
        fen.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(fen.Width)) / 2)
        ' The pixel values are converted to twips and back before being applied.
        fen.SetBounds(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fen.Left)), VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fen.Top)), VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fen.Width)), VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fen.Height)))

    End Sub

    Sub GetCommandLine()

        Dim len_cmd As Short
        Dim i As Short

        Dim c, c1 As String
        Dim param As String
        param = ""
        ProcAuto = False

        c = VB.Command

        len_cmd = Len(c)

        ' The token is checked after each character is added, so any token beginning with "auto"
        ' in any case sets ProcAuto; for example "autoX" matches once its fourth letter is read.
        For i = 1 To len_cmd

            c1 = Mid(c, i, 1)
            If c1 <> " " And c1 <> vbTab Then
                param = param & c1
            Else
                param = ""
            End If

            If UCase(param) = "AUTO" Then
                ProcAuto = True
            End If

        Next i

    End Sub

    Function init(ByRef Nfich As String) As Boolean

        Dim d As System.IO.StreamReader
        Dim def As String
        Dim i As Short

        ' Dir returns an empty string for a missing file, so init returns False without opening
        ' anything.
        If Dir(Nfich) <> "" Then

            Try

                d = New System.IO.StreamReader(Nfich)

                Do While d.EndOfStream = False

                    def = d.ReadLine()
                    ' A key is matched anywhere in the line and later matching lines overwrite
                    ' earlier ones; for "path_db=C:\data" i is 8 and Right takes 15 - 8 = 7
                    ' characters, giving "C:\data". A line without "=" gives i = 0, so the whole
                    ' line is kept.
                    If InStr(def, "path_bil") > 0 Then
                        i = InStr(def, "=")
                        DefPathB = VB.Right(def, Len(def) - i)
                    End If
                    If InStr(def, "path_db") > 0 Then
                        i = InStr(def, "=")
                        DBPath = VB.Right(def, Len(def) - i)
                    End If
                    If InStr(def, "path_sav") > 0 Then
                        i = InStr(def, "=")
                        DefPathS = VB.Right(def, Len(def) - i)
                    End If

                Loop
                d.Close()

            Catch e As Exception

                init = False
                Exit Function

            End Try

            init = True

        Else

            init = False

        End If

    End Function

    ''' <summary>
    ''' Each leading "0" becomes a space, so the length is kept: "0042" becomes "  42" and "000"
    ''' becomes three spaces.
    ''' </summary>
    Sub VireZero(ByRef src As String)
        Dim dst As String
        Dim len_src As Short
        Dim Chif As String

        Dim i As Short
        dst = ""
        len_src = Len(src)
        For i = 1 To len_src
            Chif = Mid(src, i, 1)
            If Chif = "0" Then
                dst = dst & " "
            Else
                dst = dst & Chif
                dst = dst & VB.Right(src, CShort(len_src - i))
                Exit For
            End If
        Next i
        src = dst

    End Sub

    ''' <summary>
    ''' Only the first dot is replaced: "12.5" gives "12,5", "1.2.3" gives "1,2.3", and text without
    ''' a dot is returned unchanged.
    ''' </summary>
    Public Function PointEnVirgule(ByVal src As String) As String

        Dim Pos As Short
        Dim CMont As String


        Pos = InStr(src, ".")
        If Pos > 0 Then
            CMont = Left(src, Pos - 1)
            CMont = CMont & "," & Mid(src, Pos + 1)
        Else
            CMont = src
        End If

        PointEnVirgule = CMont

    End Function

End Module
