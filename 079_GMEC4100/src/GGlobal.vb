' Builds the text of printer commands that lay a chosen background pattern of triangle or
' rectangle fields onto a label. IntermecArlequin checks the background number and picks a path:
' rectangle fields from tab_arlq for pattern 5, or per-colour triangle masks from tTriangle and
' tDemiTriangle for the others, each triangle rendered by IntermecChampArlequin. IndChamp is
' passed by reference through every call and raised once before each field, so fields get
' consecutive numbers and the caller gets back the last one used. The tables and bArlequinCourt
' are module state that must be filled before these functions are called.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GDevice

Module GGlobal

    Public Enum EGMEC4100Domain
        EConfigTest
    End Enum

    ''' <summary>
    ''' Members take consecutive values from 0, so inserting one shifts the value of every member
    ''' after it.
    ''' </summary>
    Public Enum EGMEC4100CFG
        EGfrmCaption = 0
        CmdQuit
        EGfrmTests
        EGcmdTest
        EGTestLabel
        EGTestPrintingFormat
        EGcmdSendBinary
        EGfrmSettings
        EGfrmParam
        EGlblTicketLength
        EGlblUpMargin
        EGlblCutOffset
        EGchkBack
        EGchkCutter
        EGfrmDetectType
        EGDTContinue
        EGDTTransparence
        EGDTBlackMark
        EGfrmPrintType
        EGPTDirect
        EGPTTransfert
        EGlblPrintValue
        EGfrmContrast
        EGfrmSpeed
        EGcmdParameterGet
        EGcmdParameterSet
        EGcmdDefaultValue
        EGcmdSaveAs
        EGcmdLoadFrom
        EGlblImageBand
        EGTestBackground1
        EGTestBackground2
        EGTestBackground3
        EGTestBackground4
        EGTestBackground5
        EGTestBackground6
        EGTestBackground7
        EGTestBackground8
        EGTestBackground9
    End Enum

    ''' <summary>Waits, as kernel32's Sleep (which Mono does not have).</summary>
    Public Sub Sleep(ByVal dwMilliseconds As Int32)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>The frames of the printer's commands: STX a character code, ETX, CR and LF texts.</summary>
    Public Const STX As Short = 2
    Public Const ETX As String = ChrW(3)
    Public Const CR As String = ControlChars.Cr
    Public Const LF As String = ControlChars.Lf

    Public Config As New GConfig
    Public MMessage As New GMMessage

    Public Structure FormStruct
        Dim Format_Renamed As String
        Dim Num As Byte
        Dim CountUse As Integer
    End Structure

    Public Structure Masque 'structure qui décrit les differents triangles
        Dim lig As Short 'numero de ligne du masque courant
        Dim col As Short 'numero de colonne du masque courant
        Dim sens As Short 'sens (droite, bas gauche, bas droite) du masque courant
    End Structure

    Public Structure tab_arlequin
        'CoinHautGauche du pavé noir
        Dim X As Short 'coordonnée x coin haut gauche du code barre
        Dim Y As Short 'coordonnée y coin haut gauche du code barre
        Dim sens As Short 'sens de positionnement
        Dim longueur As Short 'longueur du pavé
        Dim largeur As Short 'largeur du pavé
    End Structure
    ''' <summary>
    ''' Four rectangles, one for each pass of the loop in IntermecArlequin5.
    ''' </summary>
    Public tab_arlq(3) As tab_arlequin
    ''' <summary>
    ''' For each colour (first index 0 to 3), up to 15 triangle fields; an entry whose sens is 7
    ''' ends that colour's list.
    ''' </summary>
    Public tTriangle(3, 14) As Masque
    ''' <summary>
    ''' One half-size triangle per colour, sent after that colour's full triangles.
    ''' </summary>
    Public tDemiTriangle(3) As Masque
    Public Stat2 As Boolean
    ''' <summary>
    ''' When set, horizontal positions and rectangle lengths are scaled by 49/50.
    ''' </summary>
    Public bArlequinCourt As Boolean


    Public Function IntermecArlequin(ByRef IndChamp As Short, ByRef Printer As GPrinter, ByRef Background As String) As String
        Dim i As Short
        Dim Back As Short
        Dim z As String

        z = ""

        'verifie si une image de fond est active
        If Not IsNumeric(Background) Then
            IntermecArlequin = ""
            Exit Function
        Else
            Back = CShort(Background)
            If Back <= 0 Or Back > 9 Then
                IntermecArlequin = ""
                Exit Function
            End If
        End If

        ' 5 draws the rectangles; 1 to 4 draws every colour except Back-1 (2 draws colours 0, 2
        ' and 3); 6 to 9 draws only colour Back-6 (8 draws colour 2).
        If Back = 5 Then
            z = IntermecArlequin5(IndChamp, Printer)
        Else
            If Back < 5 Then
                For i = 0 To 3
                    If i <> Back - 1 Then
                        z = z & IntermecMasqueCouleurArlequin(IndChamp, Printer, i)
                    End If
                Next i
            Else
                z = IntermecMasqueCouleurArlequin(IndChamp, Printer, Back - 6)
            End If
        End If

        IntermecArlequin = z

    End Function

    Public Function IntermecMasqueCouleurArlequin(ByRef IndChamp As Short, ByRef Printer As GPrinter, ByRef NumCouleur As Short) As String
        Dim Num As Short
        Dim z As String

        z = ""
        Num = 0

        ' The marker entry with sens 7 is not drawn itself.
        Do While tTriangle(NumCouleur, Num).sens <> 7
            IndChamp = IndChamp + 1
            z = z & IntermecChampArlequin(IndChamp, Printer, tTriangle(NumCouleur, Num), False)
            Num = Num + 1
        Loop

        ' The half triangle is appended even when the colour's first entry is already the marker.
        IndChamp = IndChamp + 1
        z = z & IntermecChampArlequin(IndChamp, Printer, tDemiTriangle(NumCouleur), True)

        IntermecMasqueCouleurArlequin = z

    End Function

    Public Function IntermecChampArlequin(ByRef IndChamp As Short, ByRef Printer As GPrinter, ByRef Champ As Masque, ByRef bDemi As Boolean) As String
        Dim z As String
        Dim Case_Renamed As Short
        Dim Pas As Short
        Dim lig, col As Short

        z = ""
        lig = Champ.lig
        col = Champ.col

        ' Half triangles step 1 cell, full ones 2.
        Pas = IIf(bDemi, 1, 2)

        ' sens shifts the anchor cell before placing: 1 adds a row, 2 adds Pas rows and one
        ' column, 3 adds Pas columns, 0 keeps it; any other value produces no command.
        Select Case Champ.sens
            Case 1
                lig = lig + 1
                GoTo Positionnement
            Case 2
                lig = lig + Pas
                col = col + 1
                GoTo Positionnement
            Case 3
                col = col + Pas
                GoTo Positionnement
            Case 0
Positionnement:
                ' Each cell is 50 units (49 across in short mode), plus the printer offsets dx and
                ' dy times 8. For example, a full triangle at lig 1, col 2, sens 3 outside short
                ' mode moves to col 4, giving o200+8*dx,50+8*dy;f3;c2.
                z = Chr(STX) & "U" & CStr(IndChamp) & ";" & "o" & CStr(CShort((col * IIf(bArlequinCourt, 49, 50)) + (Printer.dx * 8))) & "," & CStr(CShort((lig * 50) + (Printer.dy * 8))) & ";" & "f" & CStr(Champ.sens) & ";" & "c" & IIf(bDemi, "1", "2") & ";" & ETX & CR & LF
                IntermecChampArlequin = z
            Case Else
                IntermecChampArlequin = ""
                Exit Function
        End Select

        IntermecChampArlequin = z
    End Function

    Public Function IntermecArlequin5(ByRef IndChamp As Short, ByRef Printer As GPrinter) As String
        Dim i As Short
        Dim z As String

        z = ""
        For i = 0 To 3

            IndChamp = IndChamp + 1

            z = z & Chr(STX)
            z = z & "L" & CStr(IndChamp) & ";"
            ' In short mode X is scaled with integer division, so X 100 gives 100*49\50 = 98; Y
            ' and width are not scaled.
            z = z & "o" & CStr((IIf(bArlequinCourt, (tab_arlq(i).X * 49) \ 50, tab_arlq(i).X)) + (Printer.dx * 8))
            z = z & "," & CStr(tab_arlq(i).Y + (Printer.dy * 8)) & ";"
            z = z & "f" & CStr(tab_arlq(i).sens) & ";"
            z = z & "l" & CStr(IIf(bArlequinCourt, (tab_arlq(i).longueur * 49) \ 50, tab_arlq(i).longueur)) & ";"
            z = z & "w" & CStr(tab_arlq(i).largeur) & ";"
            ' Unlike the triangle fields, these commands end at ETX with no CR LF.
            z = z & ETX

        Next i

        IntermecArlequin5 = z

    End Function

End Module
