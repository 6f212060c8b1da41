' Converts strings in one of three modes fixed at construction. ECCTNone returns the input
' unchanged. ECCTJpa reverses the string and shifts its characters. ECCTrsa encrypts the UTF-16
' bytes with an RSA key pair and writes each ciphertext byte as a decimal value followed by "|".
' Encrypt and Decrypt only dispatch on the mode, so both sides must use the same mode.
Imports System.Security.Cryptography

Public Class GCryptor
    ''' <summary>
    ''' This is the shift modulus: the shift is the string length mod CK, with 0 replaced by CK, so
    ''' it lies between 1 and 7.
    ''' </summary>
    Private Const CK As Short = 7
    Private CryptorCodingType As ECryptorCodingType
    ''' <summary>
    ''' Created in the constructor for every mode, though only the RSA paths use it.
    ''' </summary>
    Private instance As RSACryptoServiceProvider
    Public Enum ECryptorCodingType
        ECCTNone = 0
        ECCTJpa = 1
        ECCTrsa = 2
    End Enum
    Public Function Encrypt(ByVal Value As String) As String
        Select Case CryptorCodingType
            Case ECryptorCodingType.ECCTNone
                Return Value
            Case ECryptorCodingType.ECCTJpa
                Return EncryptJPA(Value)
            Case ECryptorCodingType.ECCTrsa
                Return Encryptrsa(Value)
            Case Else
                Return ""
        End Select
    End Function
    Public Function Decrypt(ByVal Value As String) As String
        Select Case CryptorCodingType
            Case ECryptorCodingType.ECCTNone
                Return Value
            Case ECryptorCodingType.ECCTJpa
                Return DecryptJPA(Value)
            Case ECryptorCodingType.ECCTrsa
                Return Decryptrsa(Value)
            Case Else
                Return ""
        End Select
    End Function
    Private Function EncryptJPA(ByVal Value As String) As String
        Dim LenVal As Short
        Dim PosVal As Short
        Dim PosKey As Short
        Dim CodVal As Short
        Dim ResultEncrypt As String
        LenVal = Len(Value)
        PosKey = (LenVal Mod CK)
        If PosKey = 0 Then PosKey = CK
        ResultEncrypt = ""
        ' Walks from the last character to the first. Codes above 31 are raised by the shift, and
        ' control characters pass unchanged. For "ab", length 2 gives shift 2 and the result is
        ' "dc".
        For PosVal = LenVal To 1 Step -1
            CodVal = Asc(Mid(Value, PosVal, 1))
            If CodVal > 31 Then
                CodVal = CodVal + PosKey
            End If
            ResultEncrypt = ResultEncrypt + Chr(CodVal)
        Next PosVal
        EncryptJPA = ResultEncrypt
    End Function
    Private Function DecryptJPA(ByVal Value As String) As String
        Dim LenVal As Short
        Dim PosVal As Short
        Dim PosKey As Short
        Dim CodVal As Short
        Dim ResultDecrypt As String
        LenVal = Len(Value)
        PosKey = (LenVal Mod CK)
        If PosKey = 0 Then PosKey = CK
        ResultDecrypt = ""
        ' Encryption leaves the length unchanged, so the same shift is recovered: "dc" gives back
        ' "ab".
        For PosVal = LenVal To 1 Step -1
            CodVal = Asc(Mid(Value, PosVal, 1))
            If CodVal > 31 Then
                CodVal = CodVal - PosKey
            End If
            ResultDecrypt = ResultDecrypt + Chr(CodVal)
        Next PosVal
        Return ResultDecrypt
    End Function
    Private Function Encryptrsa(ByVal value As String) As String
        Dim data As Byte()
        Dim UE As New System.Text.UnicodeEncoding()
        data = UE.GetBytes(value)

        Try
            ' False selects PKCS#1 v1.5 padding. On failure this returns Nothing, while Decryptrsa
            ' returns an empty string.
            Return ByteToString(instance.Encrypt(data, False))
        Catch re As Exception
            Return Nothing
        End Try
    End Function
    Private Function Decryptrsa(ByVal value As String) As String
        Dim data As Byte()
        Dim UE As New System.Text.UnicodeEncoding()
        Try
            data = instance.Decrypt(StringToBytes(value), False)
            Return UE.GetString(data, 0, data.Length)
        Catch re As Exception
            Return ""
        End Try
    End Function
    Private Function ByteToString(ByVal value As Byte()) As String
        Dim str As String = String.Empty
        For Each val As Byte In value
            ' The bytes {1, 200} become "1|200|", with a trailing separator.
            str &= val.ToString() & "|"
        Next
        Return str
    End Function
    Private Function StringToBytes(ByVal value As String) As Byte()
        Dim parts As String() = value.Split("|"c)
        Dim Res As New List(Of Byte)
        For Each val As String In parts
            ' Empty parts, such as the one after the trailing "|", are skipped. Any part that is
            ' not a byte makes the whole result Nothing, which makes the RSA Decrypt call throw
            ' into Decryptrsa's empty-string catch.
            If val <> String.Empty Then
                Dim byt As Byte
                If Byte.TryParse(val, byt) Then
                    Res.Add(byt)
                Else
                    Return Nothing
                End If
            End If
        Next
        Return Res.ToArray
    End Function
    Public Sub New(ByVal CodingType As ECryptorCodingType)
        Dim CspParams As New System.Security.Cryptography.CspParameters()
        ' The named container holds the RSA key pair, so instances created with the same container
        ' name share it.
        CspParams.KeyContainerName = "Flexible Security"
        instance = New System.Security.Cryptography.RSACryptoServiceProvider(CspParams)
        CryptorCodingType = CodingType
    End Sub
End Class
