' Keeps a DAO connection to Interfac.mdb in the folder named by DBPath and wraps the queries made
' against it. It covers single settings stored as Nom/Valeur rows of General, lookups in DescPV
' and DescMode, and a working table TabTmp of amounts keyed by NumPV, CodeReg, DevInter,
' CodeCaisse and DateRem. The shared state is the Interfac handle and the InterOpen flag. Routines
' open the database when InterOpen is False, and apart from ChercheTVA and PVNumToInter they close
' it again before returning, so a caller cannot rely on it staying open across these calls. TabTmp
' is emptied by RazTabCum, written by creatligtmp and updatligtmp, searched by checkKeyTmp and
' checkfranc, and read by EcrisCaisse, which appends fixed-width detail, per-desk total and
' per-date summary lines to bilinf1.txt.
Option Strict Off
Option Explicit On
Imports DAO
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System
Module BaseInter
    ''' <summary>
    ''' Filled by chargePV from one DescPV row.
    ''' </summary>
    Structure PVInt
        Dim NumPV As Integer
        Dim CodeInter As String
    End Structure
    ''' <summary>
    ''' Filled by checkreg from one DescMode row; checkreg sets NumReg, CodeG7, CodeInter and
    ''' DevInter but does not write CdeDev.
    ''' </summary>
    Structure RegInt
        Dim NumReg As Integer
        Dim CdeDev As String
        ''' <summary>
        ''' The attributes give CodeG7 a fixed length of 5 for VB file I/O and interop marshalling;
        ''' a plain assignment such as the one in checkreg is not cut or padded to that length.
        ''' </summary>
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=5)> Public CodeG7 As String
        Dim CodeInter As String
        Dim DevInter As String
    End Structure
    ''' <summary>
    ''' Mirrors one TabTmp row. NumPV, CodeReg, DevInter, CodeCaisse and daterem together select a
    ''' row in checkKeyTmp and updatligtmp. A MontDev of 0 is stored as NULL, and NULL is read back
    ''' as 0.
    ''' </summary>
    Structure TabTemp
        Dim NumPV As Integer
        Dim NumReg As Integer
        Dim CodeCaisse As String
        Dim daterem As Date
        Dim Montant As Double
        Dim CodePv As String
        Dim CodeReg As String
        Dim DevInter As String
        Dim MontDev As Double
    End Structure
    ''' <summary>
    ''' Set by OpenDbInt and cleared by CloseDbInt; every routine tests it to decide whether it must
    ''' open Interfac first.
    ''' </summary>
    Public InterOpen As Boolean
    Public VraiRemise As Boolean
    Public Interfac As Database
    Public Gtbl As Recordset
    Public code1 As String
    Public code2 As String
    Public code3 As String


    ''' <summary>
    ''' Resetting InterOpen makes the next routine reopen the database instead of using the closed
    ''' handle.
    ''' </summary>
    Public Sub CloseDbInt()
        Interfac.Close()
        InterOpen = False
    End Sub
    ''' <summary>
    ''' Opens the database shared (not exclusive) and writable, with the connect string carrying the
    ''' database password.
    ''' </summary>
    Public Sub OpenDbInt()
        Dim chm As String
        chm = DBPath & "\Interfac.mdb"
        Interfac = DAODBEngine_definst.OpenDatabase(chm, False, False, ";pwd=DB_PASSWORD")
        InterOpen = True
    End Sub
    ''' <summary>
    ''' Returns the 'compagnie' setting through the ByRef argument; the Boolean result only says
    ''' whether a row was found, and company is left untouched when it was not.
    ''' </summary>
    Public Function NumExploit(ByRef company As String) As Boolean
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'compagnie'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        ' Only the current, first record is read, so if several General rows share the name, the
        ' first one the query returns wins.
        If MyTbl.RecordCount > 0 Then
            company = MyTbl.Fields("valeur").Value
            NumExploit = True
        Else
            NumExploit = False
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function
    ''' <summary>
    ''' Returns the 'codeass' setting, or an empty string when no row exists, so a missing row and
    ''' an empty value look the same to the caller.
    ''' </summary>
    Public Function ChercheAss() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'codeass'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            ChercheAss = MyTbl.Fields("valeur").Value
        Else
            ChercheAss = ""
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Same lookup for the 'TVA' setting, with the same empty-string result on a missing row.
    ''' </summary>
    Public Function ChercheTVA() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'TVA'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            ChercheTVA = MyTbl.Fields("valeur").Value
        Else
            ChercheTVA = ""
        End If
    End Function
    ''' <summary>
    ''' Same lookup for the 'mdp' setting.
    ''' </summary>
    Public Function DonneMdp() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'mdp'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            DonneMdp = MyTbl.Fields("valeur").Value
        Else
            DonneMdp = ""
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Same lookup for the 'credit' setting.
    ''' </summary>
    Public Function chercheCcred() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'credit'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            chercheCcred = MyTbl.Fields("valeur").Value
        Else
            chercheCcred = ""

        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Same lookup for the 'soccompta' setting; EcrisCaisse uses its result as the leading field of
    ''' every date summary line.
    ''' </summary>
    Public Function chercheCCompta() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'soccompta'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            chercheCCompta = MyTbl.Fields("valeur").Value
        Else
            chercheCCompta = ""
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Same lookup for the 'carte' setting.
    ''' </summary>
    Public Function ChercheCCarte() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'carte'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            ChercheCCarte = MyTbl.Fields("valeur").Value
        Else
            ChercheCCarte = ""
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Same lookup for the 'eurocarte' setting.
    ''' </summary>
    Public Function ChercheCCartEur() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'eurocarte'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            ChercheCCartEur = MyTbl.Fields("valeur").Value
        Else
            ChercheCCartEur = ""
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Same lookup for the 'amex' setting.
    ''' </summary>
    Public Function ChercheCAmex() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'amex'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            ChercheCAmex = MyTbl.Fields("valeur").Value
        Else
            ChercheCAmex = ""
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Same lookup for the 'euroamex' setting.
    ''' </summary>
    Public Function ChercheCAmexEur() As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'euroamex'"
        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            ChercheCAmexEur = MyTbl.Fields("valeur").Value
        Else
            ChercheCAmexEur = ""
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Loads the 'derdate' setting into derdate.Value and returns True. When no row exists it
    ''' returns False and leaves derdate as it was.
    ''' </summary>
    Public Function dernieredate(ByRef derdate As GBasic.GBDate) As Boolean

        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'derdate'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            derdate.Value = MyTbl.Fields("valeur").Value
            dernieredate = True
        Else
            dernieredate = False
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function
    ''' <summary>
    ''' Like dernieredate but for 'derfact'. When the row is missing it also creates it, so that a
    ''' later SetDerFac has a row to update.
    ''' </summary>
    Public Function dernierefacture(ByRef derdate As GBasic.GBDate) As Boolean

        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Sqll = "select General.Valeur from [General] where General.Nom = 'derfact'"

        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            derdate.Value = MyTbl.Fields("valeur").Value
            dernierefacture = True
        Else
            dernierefacture = False
        End If
        MyTbl.Close()
        ' The insert runs after the recordset is closed but before CloseDbInt, because it needs
        ' the still-open connection; derdate is not set in this case and the result stays False.
        If Not dernierefacture Then
            Sqll = "INSERT INTO [General] (Nom,Valeur) VALUES ('derfact','01/01/99')"
            Interfac.Execute(Sqll)
        End If
        CloseDbInt()
    End Function

    ''' <summary>
    ''' Writes the date as text with a two-digit day, a two-digit month and a four-digit year
    ''' separated by slashes. Being an UPDATE, it changes nothing if no 'derdate' row exists; unlike
    ''' dernierefacture, nothing creates that row here.
    ''' </summary>
    Public Sub SetDerDate(ByRef derdate As GBasic.GBDate)
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim Sqll As String
        Sqll = "UPDATE [General] SET Valeur = '" & VB6.Format(derdate.Value, "dd/mm/yyyy") & "' WHERE General.Nom = 'derdate'"
        Interfac.Execute(Sqll)
        CloseDbInt()
    End Sub
    ''' <summary>
    ''' Same as SetDerDate for 'derfact'; the row it updates is the one dernierefacture inserts when
    ''' it is absent.
    ''' </summary>
    Public Sub SetDerFac(ByRef derdate As GBasic.GBDate)
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim Sqll As String
        Sqll = "UPDATE [General] SET Valeur = '" & VB6.Format(derdate.Value, "dd/mm/yyyy") & "' WHERE General.Nom = 'derfact'"
        Interfac.Execute(Sqll)
        CloseDbInt()
    End Sub

    ''' <summary>
    ''' True when any DescPV row has CodeG7 equal to PdeV. Doubling each apostrophe lets a code that
    ''' contains one match literally inside the quoted SQL string.
    ''' </summary>
    Public Function checkPV(ByRef PdeV As String) As Boolean
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim Sqll As String
        Dim MyTbl As Recordset
        Sqll = "SELECT DescPV.CodeG7 FROM DescPV WHERE DescPV.CodeG7 = '" & Replace(PdeV, "'", "''") & "'"
        MyTbl = Interfac.OpenRecordset(Sqll)
        If MyTbl.RecordCount > 0 Then
            checkPV = True
        Else
            checkPV = False
        End If
        MyTbl.Close()
        CloseDbInt()
    End Function
    ''' <summary>
    ''' Empties TabTmp. The result is always True; a failure in Execute surfaces as an error rather
    ''' than as False.
    ''' </summary>
    Public Function RazTabCum() As Boolean
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim Sqll As String
        Sqll = "DELETE * FROM TabTmp"
        Interfac.Execute(Sqll)
        RazTabCum = True
        CloseDbInt()
    End Function
    ''' <summary>
    ''' Looks up the DescMode row for a payment code and currency and copies it into reg. When no
    ''' row is found it returns False and reg keeps its previous contents.
    ''' </summary>
    Public Function checkreg(ByVal CodeReg As String, ByVal Dev As String, ByRef reg As RegInt) As Boolean
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Dim retour As Boolean = True
        Sqll = "SELECT * FROM DescMode WHERE DescMode.CodeG7 = '" & Replace(CodeReg, "'", "''")
        Sqll &= "' AND CdeDev = '" & Replace(Dev, "'", "''") & "' "
        MyTbl = Interfac.OpenRecordset(Sqll)

        If MyTbl.RecordCount = 1 Then
            reg.NumReg = MyTbl.Fields("Numreg").Value
            reg.CodeG7 = MyTbl.Fields("CodeG7").Value
            reg.CodeInter = MyTbl.Fields("CodeInter").Value
            reg.DevInter = MyTbl.Fields("DevInter").Value
        Else
            retour = False
        End If
        MyTbl.Close()
        CloseDbInt()
        checkreg = retour
    End Function
    ''' <summary>
    ''' Fills pv_Renamed from the DescPV row whose CodeG7 matches PdeV, returning False and leaving
    ''' it unchanged when no row is found.
    ''' </summary>
    Public Function chargePV(ByRef PdeV As String, ByRef pv_Renamed As PVInt) As Boolean
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTbl As Recordset
        Dim Sqll As String

        Dim retour As Boolean = True
        Sqll = "SELECT * FROM DescPV WHERE DescPV.CodeG7 = '" & Replace(PdeV, "'", "''") & "'"
        MyTbl = Interfac.OpenRecordset(Sqll)

        If MyTbl.RecordCount = 1 Then
            pv_Renamed.CodeInter = MyTbl.Fields("CodeInter").Value
            pv_Renamed.NumPV = MyTbl.Fields("NumPV").Value
        Else
            retour = False
        End If
        MyTbl.Close()
        CloseDbInt()
        chargePV = retour
    End Function

    ''' <summary>
    ''' Searches TabTmp on the same five fields that updatligtmp uses in its WHERE clause. On a hit,
    ''' the whole of regCourant, including Montant, NumReg and CodePv, is overwritten with the
    ''' stored row; on a miss it is left as passed.
    ''' </summary>
    Public Function checkKeyTmp(ByRef regCourant As TabTemp) As Boolean
        Dim MyTab As Recordset
        Dim Sqll As String

        If Not InterOpen Then
            OpenDbInt()
        End If

        Sqll = "SELECT * FROM Tabtmp WHERE TabTmp.NumPV = " & regCourant.NumPV
        Sqll &= " AND TabTmp.CodeReg = '" & Replace(regCourant.CodeReg, "'", "''")
        Sqll &= "' AND TabTmp.DevInter = '" & Replace(regCourant.DevInter, "'", "''")
        Sqll &= "' AND TabTmp.CodeCaisse = '" & Replace(regCourant.CodeCaisse, "'", "''")
        ' The date is given as day, abbreviated month name and year inside Access cdate, so the
        ' month is spelled out and cannot be confused with the day.
        Sqll &= "' AND TabTmp.DateRem = cdate('" & VB6.Format(regCourant.daterem, "dd mmm yyyy")
        Sqll &= "') "

        MyTab = Interfac.OpenRecordset(Sqll)
        If MyTab.RecordCount > 0 Then
            regCourant.NumPV = MyTab.Fields("NumPV").Value
            regCourant.NumReg = MyTab.Fields("NumReg").Value
            regCourant.CodeCaisse = MyTab.Fields("CodeCaisse").Value
            regCourant.daterem = MyTab.Fields("DateRem").Value
            regCourant.Montant = MyTab.Fields("Montant").Value
            regCourant.CodePv = MyTab.Fields("CodePV").Value
            regCourant.CodeReg = MyTab.Fields("CodeReg").Value
            regCourant.DevInter = MyTab.Fields("DevInter").Value
            ' creatligtmp and updatligtmp store a zero MontDev as NULL; mapping NULL back to 0
            ' keeps the round trip consistent.
            If Not IsDBNull(MyTab.Fields("MontDev").Value) Then
                regCourant.MontDev = MyTab.Fields("MontDev").Value
            Else
                regCourant.MontDev = 0
            End If
            checkKeyTmp = True
        Else
            checkKeyTmp = False
        End If
        MyTab.Close()
        CloseDbInt()
    End Function

    ''' <summary>
    ''' True only when the TabTmp rows for the current cash desk, the date in Gesept.da and DevInter
    ''' '01' have a non-zero total Montant.
    ''' </summary>
    Public Function checkfranc() As Boolean

        Dim Sqll As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Dim MyTab As Recordset
        checkfranc = False
        ' The desk code is converted to a number for NumPV but compared as text for CodeCaisse;
        ' for example, "07" gives NumPV = 7 and CodeCaisse = '07'.
        Sqll = "SELECT sum(Montant) as Mont FROM Tabtmp WHERE TabTmp.NumPV = " & CInt(CShort(Gesept.CashState.CashDeskCode.Value))
        Sqll &= " AND TabTmp.DevInter = '01' AND TabTmp.CodeCaisse = '" & Gesept.CashState.CashDeskCode.Value
        Sqll &= "' AND TabTmp.DateRem = cdate('" & VB6.Format(Gesept.da.Value, "dd mmm yyyy")
        Sqll &= "') "

        MyTab = Interfac.OpenRecordset(Sqll)
        If MyTab.RecordCount > 0 Then
            ' SUM over no matching rows still returns one row, holding NULL, which is why NULL is
            ' tested. Abs lets a negative total also count; for example, -12.5 gives True.
            If Not IsDBNull(MyTab.Fields("Mont").Value) Then
                If System.Math.Abs(MyTab.Fields("Mont").Value) > 0 Then
                    checkfranc = True
                End If
            End If
        End If
        MyTab.Close()
        CloseDbInt()
    End Function
    ''' <summary>
    ''' Reverse of chargePV: maps a NumPV to its CodeInter, or an empty string when no row is found.
    ''' Closed records whether this call opened the database, so it only closes what it opened and
    ''' can run while a caller holds Interfac open.
    ''' </summary>
    Public Function PVNumToInter(ByRef Npv_Renamed As Integer) As String
        Dim MyTab As Recordset
        Dim Sqll As String
        Dim Closed As Boolean
        If Not InterOpen Then
            OpenDbInt()
            Closed = True
        Else
            Closed = False
        End If
        Sqll = "SELECT CodeInter FROM DescPV WHERE DescPV.NumPV = " & Npv_Renamed

        MyTab = Interfac.OpenRecordset(Sqll)
        If MyTab.RecordCount = 1 Then
            PVNumToInter = MyTab.Fields("CodeInter").Value
        Else
            PVNumToInter = ""
        End If


        MyTab.Close()
        If Closed Then CloseDbInt()
    End Function
    ''' <summary>
    ''' Inserts a new TabTmp row from tbt; it does not check for an existing row with the same key,
    ''' which checkKeyTmp can do beforehand.
    ''' </summary>
    Public Sub creatligtmp(ByRef tbt As TabTemp)
        Dim Sqll As String
        If Not InterOpen Then
            OpenDbInt()
        End If
        Sqll = "INSERT INTO TabTmp (NumPV,NumReg,CodeCaisse,DateRem,Montant,CodePv,CodeReg,DevInter,MontDev) values ("
        Sqll = Sqll & tbt.NumPV & ", "
        Sqll = Sqll & tbt.NumReg & ", '"
        Sqll = Sqll & Replace(tbt.CodeCaisse, "'", "''") & "', '"
        ' daterem goes in through VB's default Date-to-String conversion. Montant is concatenated
        ' as text and parsed back by Access cdbl.
        Sqll = Sqll & tbt.daterem & "',cdbl(' "
        Sqll = Sqll & tbt.Montant & "'),'"
        Sqll = Sqll & Replace(tbt.CodePv, "'", "''") & "', '"
        Sqll = Sqll & Replace(tbt.CodeReg, "'", "''") & "', '"
        Sqll = Sqll & Replace(tbt.DevInter, "'", "''") & "', "
        ' A zero MontDev is written as NULL. EcrisCaisse then prints the fixed "           0 00"
        ' filler instead of a currency amount for this row.
        If tbt.MontDev = 0.0 Then
            Sqll &= "NULL) "
        Else
            Sqll = Sqll & "cdbl('" & tbt.MontDev & "')) "
        End If
        Interfac.Execute(Sqll)
        CloseDbInt()
    End Sub
    ''' <summary>
    ''' Rewrites only Montant and MontDev of the row matching the five key fields, storing NULL for
    ''' a zero MontDev; NumReg and CodePv keep their stored values, and nothing happens if no row
    ''' matches.
    ''' </summary>
    Public Sub updatligtmp(ByRef tbt As TabTemp)
        Dim Sqll As String
        If Not InterOpen Then
            OpenDbInt()
        End If

        Sqll = "UPDATE TabTmp SET Montant = cdbl('" & tbt.Montant & "'), MontDev = "
        If tbt.MontDev = 0.0 Then
            Sqll &= "NULL WHERE NumPV = "
        Else
            Sqll &= "cdbl('" & tbt.MontDev & "') WHERE NumPV = "
        End If

        Sqll &= tbt.NumPV & " AND CodeReg = '"
        Sqll = Sqll & Replace(tbt.CodeReg, "'", "''") & "' AND DevInter = '"
        Sqll = Sqll & Replace(tbt.DevInter, "'", "''") & "' AND CodeCaisse = '"
        Sqll = Sqll & Replace(tbt.CodeCaisse, "'", "''") & "' AND DateRem = cdate('"
        Sqll = Sqll & VB6.Format(tbt.daterem, "dd mmm yyyy") & "') "
        Interfac.Execute(Sqll)
        CloseDbInt()
    End Sub
    ''' <summary>
    ''' Walks TabTmp grouped by date and cash desk and appends fixed-width lines to bilinf1.txt: one
    ''' detail line per row, one total line per desk, and one summary line per date. Each amount is
    ''' printed as a sign flag ("1" if positive, "2" otherwise) followed by the absolute value in
    ''' hundredths as twelve digits, passed through VireZero. For example, -3.2 gives flag "2" and
    ''' "000000000320" before VireZero.
    ''' </summary>
    Public Sub EcrisCaisse()
        Dim Sqll As String
        Dim Ntampon As Short
        Dim Mainntab, pasmainentab, pasmainbqeentab As Double
        Dim Tab As Recordset
        Dim datecourante As Date
        Dim caisse As String
        Dim PdeV As String
        Dim compte As String
        Dim tick As Boolean

        Dim MontDev As String

        ' Read before OpenDbInt because chercheCCompta closes the database on exit; called
        ' afterwards, it would close the handle this routine is about to use.
        compte = chercheCCompta()
        FichIntf = DefPathB & "\bilinf1.txt"
        Call OpenDbInt()
        Ntampon = FreeFile()

        ' Append mode keeps earlier content, so each run adds its lines after those already in the
        ' file.
        Call FileOpen(Ntampon, FichIntf, OpenMode.Append)
        ' The sort puts each desk's rows for one date together, which is what the change-detection
        ' below relies on; CodeReg DESC orders the rows within a desk.
        Sqll = "SELECT * FROM TabTmp order by DateRem, CodeCaisse, CodeReg DESC"

        Tab = Interfac.OpenRecordset(Sqll)

        If Tab.RecordCount > 0 Then

            Mainntab = 0
            pasmainentab = 0
            pasmainbqeentab = 0
            ' Seeding the current date, desk and point from the first row keeps the first loop
            ' pass from seeing a change.
            datecourante = Tab.Fields("DateRem").Value
            caisse = Tab.Fields("CodeCaisse").Value
            PdeV = Tab.Fields("CodePv").Value
            tick = False
            Do While Not Tab.EOF
                ' A desk total is due when the date or desk changes, or when the row has a
                ' negative NumReg.
                If datecourante <> Tab.Fields("DateRem").Value Or _
                   Tab.Fields("NumReg").Value < 0 Or _
                   caisse <> Tab.Fields("CodeCaisse").Value Then
                    ' tick is True after a NumReg -1 row has been folded into a desk total. While
                    ' it is True, neither the desk total nor the detail line is written for the
                    ' row; a desk or date change resets it, and any row whose NumReg is not -1
                    ' clears it at the end of its pass.
                    If Not tick Then
                        ' One-character desk codes get a leading "0" so the field is two
                        ' characters wide, for example "7" becomes "07"; longer codes are written
                        ' as they are.
                        If Len(caisse) = 1 Then
                            Sqll = "0"
                            Sqll = Sqll & caisse
                        Else
                            Sqll = caisse
                        End If
                        Sqll = Sqll & VB6.Format(datecourante, "yymmdd")
                        Sqll = Sqll & " "
                        If Len(caisse) = 1 Then Sqll = Sqll & "0"
                        Sqll = Sqll & caisse
                        Sqll = Sqll & "        "
                        If Mainntab > 0 Then
                            Sqll = Sqll & "1"
                        Else
                            Sqll = Sqll & "2"
                        End If
                        MontDev = VB6.Format(System.Math.Abs(Mainntab * 100), "00000000000#")
                        VireZero(MontDev)
                        Sqll = Sqll & MontDev
                        ' A NumReg -1 row is not printed as a detail line. Its Montant becomes the
                        ' second amount of the desk total and is added to pasmainbqeentab, which
                        ' feeds the second amount of the date summary.
                        If Tab.Fields("NumReg").Value = -1 Then
                            MontDev = VB6.Format((System.Math.Abs(Tab.Fields("Montant").Value * 100)), "00000000000#")
                            VireZero(MontDev)
                            Sqll = Sqll & MontDev
                            pasmainbqeentab = pasmainbqeentab + Tab.Fields("Montant").Value
                            tick = True
                        Else
                            Sqll = Sqll & "           0"
                        End If
                        Sqll = Sqll & "           0   "

                        PrintLine(Ntampon, Sqll)
                    End If
                    ' A new desk starts a fresh per-desk total; pasmainentab keeps running until
                    ' the date changes.
                    If caisse <> Tab.Fields("CodeCaisse").Value Then
                        Mainntab = 0
                        caisse = Tab.Fields("CodeCaisse").Value
                        tick = False
                        PdeV = Tab.Fields("CodePv").Value
                    End If
                    ' The summary is written under datecourante, the date being closed, before
                    ' datecourante is advanced to the row's date.
                    If datecourante <> Tab.Fields("DateRem").Value Then

                        Sqll = compte & VB6.Format(datecourante, "yymmdd")

                        Sqll = Sqll & "           "
                        If pasmainentab > 0 Then
                            Sqll = Sqll & "1"
                        Else
                            Sqll = Sqll & "2"
                        End If
                        MontDev = VB6.Format((System.Math.Abs(pasmainentab * 100)), "00000000000#")
                        VireZero(MontDev)
                        Sqll = Sqll & MontDev
                        If pasmainbqeentab > 0 Then
                            MontDev = VB6.Format(System.Math.Abs(pasmainbqeentab * 100), "00000000000#")
                            VireZero(MontDev)
                            Sqll = Sqll & MontDev
                        Else
                            Sqll = Sqll & "           0"
                        End If
                        Sqll = Sqll & "           0   "
                        pasmainentab = 0
                        pasmainbqeentab = 0
                        tick = False
                        datecourante = Tab.Fields("DateRem").Value
                        PrintLine(Ntampon, Sqll)
                        Mainntab = 0
                        caisse = Tab.Fields("CodeCaisse").Value
                        PdeV = Tab.Fields("CodePv").Value

                    End If
                End If
                ' Detail line: desk, date, desk again, CodeReg, then the row's amount, a zero
                ' field, and the currency amount with DevInter when MontDev is not NULL.
                If Not tick Then
                    caisse = Tab.Fields("CodeCaisse").Value
                    If Len(caisse) = 1 Then
                        Sqll = "0"
                        Sqll = Sqll & caisse
                    Else
                        Sqll = caisse
                    End If
                    Sqll = Sqll & VB6.Format(datecourante, "yymmdd")
                    Sqll = Sqll & " "
                    If Len(caisse) = 1 Then
                        Sqll = Sqll & "0"
                    End If
                    Sqll = Sqll & caisse
                    Sqll = Sqll & Tab.Fields("CodeReg").Value
                    Sqll = Sqll & "      "
                    If Tab.Fields("Montant").Value > 0 Then
                        Sqll = Sqll & "1"
                    Else
                        Sqll = Sqll & "2"
                    End If
                    MontDev = VB6.Format(System.Math.Abs((Tab.Fields("Montant").Value * 100)), "00000000000#")
                    VireZero(MontDev)
                    Sqll = Sqll & MontDev
                    ' Each amount is rounded to two decimals as text and converted back before
                    ' being added, so totals are sums of cent-rounded amounts; for example, 7.456
                    ' contributes 7.46.
                    Mainntab = Mainntab + VB6.Format(Tab.Fields("Montant").Value, "##########0.00")
                    pasmainentab = pasmainentab + VB6.Format(Tab.Fields("Montant").Value, "##########0.00")
                    Sqll = Sqll & "           0"
                    If Not IsDBNull(Tab.Fields("MontDev").Value) Then
                        MontDev = VB6.Format(System.Math.Abs(Tab.Fields("MontDev").Value * 100), "00000000000#")
                        VireZero(MontDev)
                        Sqll = Sqll & MontDev
                        Sqll = Sqll & " " & Tab.Fields("DevInter").Value
                    Else
                        Sqll = Sqll & "           0 00"
                    End If
                    PrintLine(Ntampon, Sqll)
                End If
                If Tab.Fields("NumReg").Value <> -1 Then
                    tick = False
                End If
                Tab.MoveNext()
            Loop
            ' After the last row, the final desk total and date summary are written the same way.
            ' The closing desk total always has a zero second amount, since no current row is left
            ' to check for NumReg -1.
            If Not tick Then
                If Len(caisse) = 1 Then
                    Sqll = "0"
                    Sqll = Sqll & caisse
                Else
                    Sqll = caisse
                End If
                Sqll = Sqll & VB6.Format(datecourante, "yymmdd")
                Sqll = Sqll & " "
                If Len(caisse) = 1 Then
                    Sqll = Sqll & "0"
                End If
                Sqll = Sqll & caisse
                Sqll = Sqll & "        "
                If Mainntab > 0 Then
                    Sqll = Sqll & "1"
                Else
                    Sqll = Sqll & "2"
                End If
                MontDev = VB6.Format(System.Math.Abs(Mainntab * 100), "00000000000#")
                VireZero(MontDev)
                Sqll = Sqll & MontDev
                Sqll = Sqll & "           0"
                Sqll = Sqll & "           0   "
                PrintLine(Ntampon, Sqll)
            End If
            Sqll = compte & VB6.Format(datecourante, "yymmdd")
            Sqll = Sqll & "           "
            If pasmainentab > 0 Then
                Sqll = Sqll & "1"
            Else
                Sqll = Sqll & "2"
            End If
            MontDev = VB6.Format((System.Math.Abs(pasmainentab * 100)), "00000000000#")
            VireZero(MontDev)
            Sqll = Sqll & MontDev
            If pasmainbqeentab > 0 Then
                MontDev = VB6.Format(System.Math.Abs(pasmainbqeentab * 100), "00000000000#")
                VireZero(MontDev)
                Sqll = Sqll & MontDev
            Else
                Sqll = Sqll & "           0"
            End If
            Sqll = Sqll & "           0   "
            pasmainentab = 0
            pasmainbqeentab = 0
            tick = False
            PrintLine(Ntampon, Sqll)
        End If
        ' Nothing is written when TabTmp is empty; the file is still opened and closed, so it is
        ' created if absent.
        Tab.Close()
        CloseDbInt()

        FileClose(Ntampon)
    End Sub


End Module
