' Builds a big-endian binary download image from ODBC tables. InitSD370 opens the connection,
' LoadPPO fills tPPO, and BuildDownload then writes into tDownload a version word followed by
' sections for PPO, PPV, KRE, KLI, KSK and three KLI masks. Each section is a 16-bit record count
' followed by fixed-size records. Each record is produced by marshalling a structure and swapping
' its leading integer fields to big-endian. Most queries filter on the enabled entries of tPPO,
' KSK rows are cached first so mask-53 records can refer to them by 1-based index, and iDownload
' is the write offset shared by every writer.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Data.Odbc

Module SD370
    Const MSGDOM As EDomain = EDomain.EDSD370
    ''' <summary>
    ''' Capacity in bytes of tDownload while the image is built; AddDataToDownload refuses any
    ''' record that would leave fewer than 4 bytes free.
    ''' </summary>
    Const SIZE_DOWNLOAD As Integer = 65000
    ''' <summary>
    ''' Opened by InitSD370 and used by every FillDataTable query; set to Nothing after a failed
    ''' open.
    ''' </summary>
    Private cnDAZ As OdbcConnection

    Private Enum EMsg
        ErrConnectDAZ = 0
        ErrEmptyDatabase = 1
        ErrSizeDownload = 2
    End Enum

    ''' <summary>
    ''' Written by BuildDownload as the first big-endian word of the image.
    ''' </summary>
    Private Const DATA_VERSION As Short = 1

    'PPO : du dictionnaire jusqu'à N postes portatifs
    Private Const SIZE_POBZ As Short = 30
    ''' <summary>
    ''' Marshalled sequentially as three Int16 fields (6 bytes) then 30 text bytes, 36 bytes per
    ''' record; BuildPPO asks for exactly the three leading Int16 fields to be swapped, so the field
    ''' order must stay as it is.
    ''' </summary>
    Private Structure DATA_PPO
        Public ponr As Short
        Public gsnr As Short
        Public enabled As Short ' = 0 si la dalle n existe plus ou activation de la dalle par le jour ("remplacement")
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=SIZE_POBZ)> Public pobz() As Byte
        Public Sub Initialize()
            ' Allocates the buffer length declared by SizeConst; StringToByteArray later replaces
            ' it with an array of its own.
            ReDim pobz(0 To SIZE_POBZ - 1)
        End Sub
    End Structure

    'KRE : du dictionnaire jusqu'à N clés réelles
    Private Const SIZE_KPBZ As Short = 30
    ''' <summary>
    ''' Two Int16 fields (4 bytes) then 30 text bytes, 34 bytes per record; only ponr and rekn are
    ''' byte-swapped.
    ''' </summary>
    Private Structure DATA_KRE
        Public ponr As Short
        Public rekn As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=SIZE_KPBZ)> Public kpbz() As Byte
        Public Sub Initialize()
            ReDim kpbz(0 To SIZE_KPBZ - 1)
        End Sub
    End Structure

    'KLI : du dictionnaire jusqu'à L clés libres
    Private Const SIZE_KTBZ As Short = 30
    ''' <summary>
    ''' Same 34-byte layout as DATA_KRE; only ponr and likn are byte-swapped.
    ''' </summary>
    Private Structure DATA_KLI
        Public ponr As Short
        Public likn As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=SIZE_KTBZ)> Public ktbz() As Byte
        Public Sub Initialize()
            ReDim ktbz(0 To SIZE_KTBZ - 1)
        End Sub
    End Structure

    'KSK : du dictionnaire jusqu'à K clés studio
    Private Const SIZE_SKBZ As Short = 30
    ''' <summary>
    ''' Holds only text, so BuildKSK asks for no swaps; a record's position in the KSK section is
    ''' the index that mask-53 records point to.
    ''' </summary>
    Private Structure DATA_KSK
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=SIZE_SKBZ)> Public skbz() As Byte
        Public Sub Initialize()
            ReDim skbz(0 To SIZE_SKBZ - 1)
        End Sub
    End Structure

    'MASK51 : toutes les clés libres dont wety=51
    Private Structure DATA_MASK51
        ''' <summary>
        ''' Six bytes per record: the two Int16 fields are swapped, while gsst and the padding byte
        ''' are copied unchanged.
        ''' </summary>
        Public ponr As Short
        Public likn As Short
        Public gsst As Byte
        Public dummy As Byte 'Short doit commencer sur une adresse paire
    End Structure

    'MASK53 : toutes les clés libres dont wety=53
    Private Structure DATA_MASK53
        ''' <summary>
        ''' Nine consecutive Int16 fields (18 bytes), all swapped by BuildMask53.
        ''' </summary>
        Public ponr As Short
        Public likn As Short
        Public iKsk1 As Short ' 0 si pas de studio ou index dans la liste KSK (en partant de 1)
        Public iKsk2 As Short
        Public iKsk3 As Short
        Public iKsk4 As Short
        Public iKsk5 As Short
        Public iKsk6 As Short
        Public iKsk7 As Short
    End Structure

    'MASK54 : toutes les clés libres dont wety=54
    Private Structure DATA_MASK54
        ''' <summary>
        ''' Eight Int16 fields come first and are swapped; the five single bytes and the padding
        ''' byte are copied unchanged, 22 bytes in all.
        ''' </summary>
        Public ponr As Short
        Public likn As Short
        Public g1nr As Short
        Public g2nr As Short
        Public g3nr As Short
        Public g4nr As Short
        Public g5nr As Short
        Public g6nr As Short
        Public g2bi As Byte
        Public g3bi As Byte
        Public g4bi As Byte
        Public g5bi As Byte
        Public g6bi As Byte
        Public dummy As Byte 'Short doit commencer sur une adresse paire
    End Structure

    'PPV : tableaux ponr pour N pools
    Private Structure DATA_PPV
        ''' <summary>
        ''' Two Int16 fields, 4 bytes, both swapped.
        ''' </summary>
        Public ponr As Short
        Public spnr As Short
    End Structure

    Public Function InitSD370() As Boolean
        Dim strConnect As String = "DSN=" & Cfg.strDSN & ";UID=" & Cfg.strDAZUser & ";PWD=" & Cfg.strDAZPassword & ";"
        Try
            cnDAZ = New OdbcConnection(strConnect)
            cnDAZ.Open()
        Catch ex As Exception
            ' Reports the failure and leaves cnDAZ as Nothing, so the caller can stop before any
            ' query runs.
            MessageBox.Show("OpenConnection failed : DSN=" & Cfg.strDSN & vbCrLf & ex.Message)
            cnDAZ = Nothing
            Return False
        End Try
        Return True
    End Function

    Public Sub CloseSD370()
        ' On Error Resume Next lets this run even when cnDAZ is Nothing after a failed InitSD370.
        On Error Resume Next
        cnDAZ.Close()
    End Sub


    ''' <summary>
    ''' Must run before BuildDownload, because BuildPPO and GetPoolLimitation read tPPO; an empty
    ''' table is reported and returns False with tPPO left unchanged.
    ''' </summary>
    Public Function LoadPPO() As Boolean
        Dim strSQL As String = "SELECT ponr, gsnr, pobz FROM PPO ORDER BY ponr"
        Dim dtPPO As DataTable
        If Not FillDataTable(strSQL, dtPPO) Then Return False
        If dtPPO.Rows.Count = 0 Then
            MsgBox(MMsg.GetMsg(EDomain.EDSD370, EMsg.ErrEmptyDatabase), MsgBoxStyle.OkOnly)
            Return False
        End If
        ReDim tPPO(dtPPO.Rows.Count - 1)
        For i As Integer = 0 To dtPPO.Rows.Count - 1
            With tPPO(i)
                .ponr = dtPPO.Rows(i).Item("ponr")
                ' Null gsnr becomes 0 and null pobz becomes an empty string through the Check
                ' helpers.
                .gsnr = CheckInt16(dtPPO.Rows(i).Item("gsnr"))
                .pobz = CheckStr(dtPPO.Rows(i).Item("pobz"))
                ' Every entry starts disabled (0); GetPoolLimitation lists only entries whose
                ' enabled value is nonzero.
                .enabled = False
            End With
        Next i
        Return True
    End Function

    ''' <summary>
    ''' Writes the count as UBound+1, then one record per tPPO entry in array order, disabled
    ''' entries included along with their enabled value.
    ''' </summary>
    Private Function BuildPPO() As Boolean
        Dim data As DATA_PPO
        data.Initialize()
        AddInt16ToDownload(CShort(UBound(tPPO) + 1))
        Util.Log("PPO: Nb=" & CStr(UBound(tPPO) + 1))
        For i As Integer = 0 To UBound(tPPO)
            With tPPO(i)
                data.ponr = .ponr
                data.gsnr = .gsnr
                data.enabled = .enabled
                ' Text is converted to uppercase ASCII and zero-padded; see StringToByteArray.
                StringToByteArray(.pobz, data.pobz, SIZE_POBZ)
                If Not AddDataToDownload(data, 3) Then Return False
            End With
        Next i
        Return True
    End Function

    Private Function BuildPPV() As Boolean
        Dim data As DATA_PPV
        ' Only rows whose ponr belongs to an enabled PPO entry are fetched, ordered by spnr then
        ' ponr.
        Dim strSQL As String = "SELECT ponr, spnr FROM PPV WHERE" & GetPoolLimitation() & " ORDER BY spnr, ponr"
        Dim dtPPV As DataTable
        If Not FillDataTable(strSQL, dtPPV) Then Return False
        AddInt16ToDownload(CShort(dtPPV.Rows.Count))
        Util.Log("PPV: Nb=" & CStr(dtPPV.Rows.Count))
        For i As Integer = 0 To dtPPV.Rows.Count - 1
            data.ponr = dtPPV.Rows(i).Item("ponr")
            data.spnr = dtPPV.Rows(i).Item("spnr")
            If Not AddDataToDownload(data, 2) Then Return False
        Next i
        Return True
    End Function

    Private Function BuildKRE() As Boolean
        Dim data As DATA_KRE : data.Initialize()
        Dim strSQL As String = "SELECT ponr, rekn, kpbz FROM KRE WHERE" & GetPoolLimitation() & " ORDER BY ponr, rekn"
        Dim dtKRE As DataTable
        If Not FillDataTable(strSQL, dtKRE) Then Return False
        AddInt16ToDownload(CShort(dtKRE.Rows.Count))
        Util.Log("KRE: Nb=" & CStr(dtKRE.Rows.Count))
        For i As Integer = 0 To dtKRE.Rows.Count - 1
            data.ponr = dtKRE.Rows(i).Item("ponr")
            ' A null rekn is sent as 0.
            If Not IsDBNull(dtKRE.Rows(i).Item("rekn")) Then data.rekn = dtKRE.Rows(i).Item("rekn") Else data.rekn = 0
            StringObjToByteArray(dtKRE.Rows(i).Item("kpbz"), data.kpbz, SIZE_KPBZ)
            If Not AddDataToDownload(data, 2) Then Return False
        Next i
        Return True
    End Function

    Private Function BuildKLI() As Boolean
        Dim data As DATA_KLI : data.Initialize()
        Dim strSQL As String = "SELECT ponr, likn, ktbz FROM KLI WHERE" & GetPoolLimitation() & " ORDER BY ponr, likn"
        Dim dtKLI As DataTable
        If Not FillDataTable(strSQL, dtKLI) Then Return False
        AddInt16ToDownload(CShort(dtKLI.Rows.Count))
        Util.Log("KLI: Nb=" & CStr(dtKLI.Rows.Count))
        For i As Integer = 0 To dtKLI.Rows.Count - 1
            data.ponr = dtKLI.Rows(i).Item("ponr")
            If Not IsDBNull(dtKLI.Rows(i).Item("likn")) Then data.likn = dtKLI.Rows(i).Item("likn") Else data.likn = 0
            StringObjToByteArray(dtKLI.Rows(i).Item("ktbz"), data.ktbz, SIZE_KTBZ)
            If Not AddDataToDownload(data, 2) Then Return False
        Next i
        Return True
    End Function

    Private Function BuildMask51() As Boolean
        Dim data As DATA_MASK51
        ' gsst passes through CheckInt16 and then CByte, so a null becomes 0 and any other value
        ' must lie in 0..255 or CByte throws.
        Dim strSQL As String = "SELECT ponr, likn, gsst FROM KLI WHERE wety=51 AND" & GetPoolLimitation() & " ORDER BY ponr, likn"
        Dim dt As DataTable
        If Not FillDataTable(strSQL, dt) Then Return False
        AddInt16ToDownload(CShort(dt.Rows.Count))
        Util.Log("M51: Nb=" & CStr(dt.Rows.Count))
        For i As Integer = 0 To dt.Rows.Count - 1
            data.ponr = dt.Rows(i).Item("ponr")
            data.likn = dt.Rows(i).Item("likn")
            data.gsst = CByte(CheckInt16(dt.Rows(i).Item("gsst")))
            If Not AddDataToDownload(data, 2) Then Return False
        Next i
        Return True
    End Function

    Private Function BuildMask53() As Boolean
        Dim data As DATA_MASK53
        ' Rows with wety 2 are taken together with wety 53.
        Dim strSQL As String = "SELECT ponr, likn, s1nr, s2nr, s3nr, s4nr, s5nr, s6nr, s7nr FROM KLI WHERE (wety=53 or wety=2) AND" & GetPoolLimitation() & " ORDER BY ponr, likn"
        Dim dt As DataTable
        If Not FillDataTable(strSQL, dt) Then Return False
        AddInt16ToDownload(CShort(dt.Rows.Count))
        Util.Log("M53: Nb=" & CStr(dt.Rows.Count))
        For i As Integer = 0 To dt.Rows.Count - 1
            data.ponr = dt.Rows(i).Item("ponr")
            data.likn = dt.Rows(i).Item("likn")
            ' Each studio number becomes the 1-based position of its sknr in tKSK, which is the
            ' order BuildKSK writes; null, zero or unknown numbers give 0. Example: if
            ' tKSK(2).sknr is 40, then an s1nr of 40 gives iKsk1 = 3.
            data.iKsk1 = FindKsk(dt.Rows(i).Item("s1nr"))
            data.iKsk2 = FindKsk(dt.Rows(i).Item("s2nr"))
            data.iKsk3 = FindKsk(dt.Rows(i).Item("s3nr"))
            data.iKsk4 = FindKsk(dt.Rows(i).Item("s4nr"))
            data.iKsk5 = FindKsk(dt.Rows(i).Item("s5nr"))
            data.iKsk6 = FindKsk(dt.Rows(i).Item("s6nr"))
            data.iKsk7 = FindKsk(dt.Rows(i).Item("s7nr"))
            If Not AddDataToDownload(data, 9) Then Return False
        Next i
        Return True
    End Function

    Private Function BuildMask54() As Boolean
        Dim data As DATA_MASK54
        Dim strSQL As String = "SELECT ponr, likn, g1nr, g2nr, g3nr, g4nr, g5nr, g6nr, g2bi, g3bi, g4bi, g5bi, g6bi FROM KLI WHERE wety=54 AND" & GetPoolLimitation() & " ORDER BY ponr, likn"
        Dim dt As DataTable
        If Not FillDataTable(strSQL, dt) Then Return False
        AddInt16ToDownload(CShort(dt.Rows.Count))
        Util.Log("M54: Nb=" & CStr(dt.Rows.Count))
        For i As Integer = 0 To dt.Rows.Count - 1
            data.ponr = dt.Rows(i).Item("ponr")
            data.likn = dt.Rows(i).Item("likn")
            data.g1nr = CheckInt16(dt.Rows(i).Item("g1nr"))
            data.g2nr = CheckInt16(dt.Rows(i).Item("g2nr"))
            data.g3nr = CheckInt16(dt.Rows(i).Item("g3nr"))
            data.g4nr = CheckInt16(dt.Rows(i).Item("g4nr"))
            data.g5nr = CheckInt16(dt.Rows(i).Item("g5nr"))
            data.g6nr = CheckInt16(dt.Rows(i).Item("g6nr"))
            data.g2bi = CheckByte(dt.Rows(i).Item("g2bi"))
            data.g3bi = CheckByte(dt.Rows(i).Item("g3bi"))
            data.g4bi = CheckByte(dt.Rows(i).Item("g4bi"))
            data.g5bi = CheckByte(dt.Rows(i).Item("g5bi"))
            data.g6bi = CheckByte(dt.Rows(i).Item("g6bi"))
            ' 8 covers ponr, likn and g1nr to g6nr; the byte fields that follow are not swapped.
            If Not AddDataToDownload(data, 8) Then Return False
        Next i
        Return True
    End Function

    ''' <summary>
    ''' In-memory copy of KSK read by both BuildKSK and FindKsk, so both use the same row order
    ''' within one build.
    ''' </summary>
    Private Structure T_KSK
        Public sknr As Integer
        Public skbz As String
    End Structure
    Private tKSK() As T_KSK
    ''' <summary>
    ''' Count of valid tKSK entries; loops stop at this count, not at the array bounds, so entries
    ''' left from an earlier load are not read when the table comes back empty.
    ''' </summary>
    Private nbKSK As Integer

    Private Function LoadKSK() As Boolean
        ' Reset before the query so that a failed or empty query leaves nothing to match.
        nbKSK = 0
        Dim strSQL As String = "SELECT sknr, skbz FROM KSK"
        Dim dtKSK As DataTable
        If Not FillDataTable(strSQL, dtKSK) Then Return False
        nbKSK = dtKSK.Rows.Count
        If nbKSK > 0 Then
            ReDim tKSK(nbKSK - 1)
            For i As Integer = 0 To dtKSK.Rows.Count - 1
                With tKSK(i)
                    .sknr = dtKSK.Rows(i).Item("sknr")
                    .skbz = CheckStr(dtKSK.Rows(i).Item("skbz"))
                End With
            Next i
        End If
        LoadKSK = True
    End Function

    ''' <summary>
    ''' Linear search in which the first matching sknr wins, so later duplicates of an sknr are
    ''' never referenced.
    ''' </summary>
    Private Function FindKsk(ByVal v As Object) As Short
        On Error Resume Next
        If IsDBNull(v) Then Return 0
        Dim v2 As Integer = CInt(v)
        If v2 = 0 Then Return 0
        Dim i As Integer
        For i = 0 To nbKSK - 1
            If tKSK(i).sknr = v2 Then Return CShort(i + 1)
        Next i
        Return 0
    End Function

    ''' <summary>
    ''' Writes nbKSK, then one 30-byte text record per cached entry.
    ''' </summary>
    Private Function BuildKSK() As Boolean
        Dim data As DATA_KSK : data.Initialize()
        AddInt16ToDownload(CShort(nbKSK))
        Util.Log("KSK: Nb=" & CStr(nbKSK))
        Dim i As Integer
        For i = 0 To nbKSK - 1
            StringToByteArray(tKSK(i).skbz, data.skbz, SIZE_SKBZ)
            If Not AddDataToDownload(data, 0) Then Return False
        Next i
        Return True
    End Function

    ''' <summary>
    ''' Next free byte in tDownload; reset by BuildDownload and advanced by AddInt16ToDownload and
    ''' AddDataToDownload.
    ''' </summary>
    Dim iDownload As Integer
    ''' <summary>
    ''' Needs InitSD370 and LoadPPO to have succeeded. The call order fixes the byte layout, and
    ''' LoadKSK must come before BuildKSK and BuildMask53. On any failure this returns False and
    ''' leaves tDownload at full size, partly filled.
    ''' </summary>
    Public Function BuildDownload() As Boolean
        ReDim tDownload(0 To SIZE_DOWNLOAD - 1)
        iDownload = 0
        AddInt16ToDownload(DATA_VERSION)
        If Not LoadKSK() Then Return False
        If Not BuildPPO() Then Return False
        If Not BuildPPV() Then Return False
        If Not BuildKRE() Then Return False
        If Not BuildKLI() Then Return False
        If Not BuildKSK() Then Return False
        If Not BuildMask51() Then Return False
        If Not BuildMask53() Then Return False
        If Not BuildMask54() Then Return False
        ' Trims the buffer to the bytes written. Example: version word 2 + PPO count 2 + ten
        ' 36-byte PPO records = 364 bytes before the PPV count.
        ReDim Preserve tDownload(0 To iDownload - 1)
        Return True
    End Function

    ''' <summary>
    ''' Produces a fragment such as " ponr In(3,7,12)" from the enabled tPPO entries in array order;
    ''' callers append it after WHERE or AND.
    ''' </summary>
    Private Function GetPoolLimitation() As String
        Dim str As String = " ponr In("
        Dim i As Integer, b As Boolean
        For i = LBound(tPPO) To UBound(tPPO)
            If tPPO(i).enabled Then
                ' b records that an item was already written, so every item after the first is
                ' preceded by a comma.
                If b Then str &= "," Else b = True
                str &= tPPO(i).ponr
            End If
        Next i
        str &= ")"
        Return str
    End Function

    'Copy a string object in a byte array (automatic unicode to ascii conversion)
    Private Sub StringObjToByteArray(ByVal objSource As Object, ByRef byArrayDest() As Byte, ByVal nMax As Short)
        Dim str As String = ""
        If Not IsDBNull(objSource) Then str = CStr(objSource)
        StringToByteArray(str, byArrayDest, nMax)
    End Sub

    'Copy a string in a byte array (automatic unicode to ascii conversion)
    Private Sub StringToByteArray(ByVal strSource As String, ByRef byArrayDest() As Byte, ByVal nMax As Short)
        Dim i As Integer
        Dim strDest As String
        Dim strC As String
        For i = 1 To Len(strSource)
            strC = Mid(strSource, i, 1)
            ' Characters outside 32..125 (Asc uses the system ANSI code page) are replaced:
            ' accented Latin letters map to their base letters, and anything else, including "~",
            ' becomes "_".
            If Asc(strC) >= 126 Or Asc(strC) < 32 Then
                Select Case Asc(strC)
                    Case 192 To 197 : strC = "A"
                    Case 198 : strC = "AE"
                    Case 199 : strC = "C"
                    Case 200 To 203 : strC = "E"
                    Case 204 To 207 : strC = "I"
                    Case 208 : strC = "D"
                    Case 209 : strC = "N"
                    Case 210 To 214 : strC = "O"
                    Case 217 To 220 : strC = "U"
                    Case 221 : strC = "Y"
                    Case 224 To 229 : strC = "a"
                    Case 230 : strC = "ae"
                    Case 231 : strC = "c"
                    Case 232 To 235 : strC = "e"
                    Case 236 To 239 : strC = "i"
                    Case 241 : strC = "n"
                    Case 242 To 246 : strC = "o"
                    Case 249 To 252 : strC = "u"
                    Case 253, 255 : strC = "y"
                    Case Else : strC = "_"
                End Select
            End If
            ' Everything is uppercased; for example "Crème brûlée" becomes "CREME BRULEE".
            strDest &= UCase(strC)
        Next i
        ' Trailing spaces are dropped, then the text is cut to nMax characters; "Æ" expands to two
        ' letters before the cut.
        strDest = Left(RTrim(strDest), nMax)
        Dim myISO As Encoding = Encoding.ASCII
        byArrayDest = myISO.GetBytes(strDest)
        ' Resizes the array to nMax+1 elements with zero bytes after the text; for example "ab"
        ' with nMax 30 gives 65, 66, then zeros up to index 30.
        ReDim Preserve byArrayDest(0 To nMax)
    End Sub

    ''' <summary>
    ''' Copies the marshalled structure into tDownload at iDownload through an unmanaged buffer. It
    ''' then reverses the first NbLong 4-byte fields and the NbInt 2-byte fields that follow them,
    ''' which must sit back to back at the start of the structure; the remaining bytes are copied as
    ''' they are.
    ''' </summary>
    Private Function AddDataToDownload(ByVal datastruct As Object, ByVal NbInt As Short, Optional ByVal NbLong As Short = 0) As Boolean
        Dim size As Integer = Marshal.SizeOf(datastruct)
        ' A record is accepted only if at least 4 bytes stay free after it: with iDownload at
        ' 64950, a 36-byte record ends at 64986 and fits, while any record ending past 64996
        ' fails.
        If iDownload + size > SIZE_DOWNLOAD - 4 Then MsgBox(MMsg.GetMsg(EDomain.EDSD370, EMsg.ErrSizeDownload), MsgBoxStyle.OkOnly) : Return False
        Dim byArray(0 To size - 1) As Byte
        Dim ptr As IntPtr = Marshal.AllocHGlobal(size)
        Marshal.StructureToPtr(datastruct, ptr, False)
        Marshal.Copy(ptr, tDownload, iDownload, size)
        Marshal.FreeHGlobal(ptr)
        Dim i As Integer
        For i = 1 To NbLong
            Swap4(iDownload + (i - 1) * 4)
        Next i
        For i = 1 To NbInt
            ' Example: with NbLong 0 and NbInt 3 at iDownload 10, the byte pairs at offsets 10, 12
            ' and 14 are swapped.
            Swap2(iDownload + NbLong * 4 + (i - 1) * 2)
        Next i
        iDownload += size
        Return True
    End Function

    ''' <summary>
    ''' Writes the high byte first; on a little-endian host, 258 is written as 0x01 then 0x02. There
    ''' is no room check here.
    ''' </summary>
    Private Sub AddInt16ToDownload(ByVal nb As Short)
        Dim byArray() As Byte = BitConverter.GetBytes(nb)
        tDownload(iDownload) = byArray(1) : tDownload(iDownload + 1) = byArray(0)
        iDownload += 2
    End Sub

    ''' <summary>
    ''' Reverses four bytes in place, turning a little-endian Int32 into a big-endian one.
    ''' </summary>
    Private Sub Swap4(ByVal ptr As Integer)
        Dim tmp As Byte
        tmp = tDownload(ptr) : tDownload(ptr) = tDownload(ptr + 3) : tDownload(ptr + 3) = tmp
        tmp = tDownload(ptr + 1) : tDownload(ptr + 1) = tDownload(ptr + 2) : tDownload(ptr + 2) = tmp
    End Sub

    Private Sub Swap2(ByVal ptr As Integer)
        Dim tmp As Byte
        tmp = tDownload(ptr) : tDownload(ptr) = tDownload(ptr + 1) : tDownload(ptr + 1) = tmp
    End Sub

    ''' <summary>"Safe" data table filling from query (without error)</summary>
    Public Function FillDataTable(ByVal Query As String, ByRef dt As DataTable) As Boolean

        ' dt is always replaced, so a caller's earlier table is never reused.
        dt = New DataTable
        Try
            Dim oda As OdbcDataAdapter = New OdbcDataAdapter(Query, cnDAZ)
            ' A CommandTimeout of 0 makes the command wait with no time limit.
            oda.SelectCommand.CommandTimeout = 0
            oda.Fill(dt)
            oda.Dispose()
            Return True
        Catch ex As Exception
            ' The error is shown along with the query text, and dt is returned as Nothing, so
            ' callers must test the result before reading dt.
            MessageBox.Show("ExecuteQueryDataTable failed : " & ex.Message & vbCrLf & vbCrLf & Query)
            dt = Nothing
            Return False
        End Try
    End Function
    ''' <summary>
    ''' These helpers turn DBNull into 0 or an empty string; any other value is converted normally
    ''' and throws if it is out of range.
    ''' </summary>
    Private Function CheckInt32(ByVal v As Object) As Integer
        If IsDBNull(v) Then Return 0 Else Return CInt(v)
    End Function
    Private Function CheckInt16(ByVal v As Object) As Short
        If IsDBNull(v) Then Return 0 Else Return CShort(v)
    End Function
    Private Function CheckByte(ByVal v As Object) As Byte
        If IsDBNull(v) Then Return 0 Else Return CByte(v)
    End Function

    Private Function CheckStr(ByVal v As Object) As String
        If IsDBNull(v) Then Return "" Else Return CStr(v)
    End Function

End Module
