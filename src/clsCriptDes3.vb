Option Explicit On
Imports System.Text


Public Class clsCriptDes3

    Private Const DefKey1 As String = "20050530"
    Private Const DefKey2 As String = "cryptdes"
    Private Const DefKey3 As String = "lafiurbs"

    '-------------------------------------------------------------------------------
    'DESによる文字列の暗号化（632の仕様と同じ）
    '-------------------------------------------------------------------------------

    Public Shared Function CryptDes3Strs(ByVal data As String, _
                                        ByVal crypt As Boolean, _
                                        Optional ByVal key1 As String = DefKey1, _
                                        Optional ByVal key2 As String = DefKey2, _
                                        Optional ByVal key3 As String = DefKey3 _
                                        ) As String
        ' Any runtime error jumps to Err_Exit, which passes the error description to WriteTraceLog
        ' and returns rtn, so the caller gets an empty string rather than an exception.
        On Error GoTo Err_Exit
        Dim rtn As String = ""
        Dim b1 As Byte()
        ' Nothing is treated as an empty string. When encrypting, that gives zero bytes and no
        ' blocks, so the function returns an empty result.
        If data Is Nothing Then data = ""
        If crypt Then
            ' Encryption takes the text as Shift-JIS bytes and returns the ciphertext as Base64.
            ' Decryption therefore expects Base64 input and reverses both steps.
            b1 = Encoding.GetEncoding("SHIFT-JIS").GetBytes(data)
        Else
            b1 = clsBase64.Base64Decode(data)
        End If
        ' The triple stage works on the whole byte stream in 8-byte blocks, so the result is the
        ' input length rounded up to a multiple of 8; for example, 11 bytes become 16.
        Dim b2 As Byte() = CryptDes3Bytes(b1, crypt, key1, key2, key3)
        ' An empty stage result, from empty input or a failed stage, leaves rtn as the empty
        ' string.
        If UBound(b2) >= 0 Then
            If crypt Then
                Return clsBase64.Base64Encode(b2)
            Else
                rtn = Encoding.GetEncoding("SHIFT-JIS").GetString(b2)
                ' Strips the trailing zero characters that CryptDesBytes added to fill the last
                ' block. For example, 5 text bytes were padded with 3 zero bytes, which decode to
                ' three Chr(0) removed here. Zero characters that really ended the original text
                ' are removed too.
                Do While Len(rtn) > 0 AndAlso Asc(Mid(rtn, Len(rtn), 1)) = 0
                    rtn = Left(rtn, Len(rtn) - 1)
                Loop
            End If
        End If
        Return rtn
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return rtn
    End Function

    '--------------------------------------------------
    ' 暗号化
    Public Shared Function CryptDes3Bytes(ByRef data() As Byte, _
                                        ByVal crypt As Boolean, _
                                        Optional ByVal key1 As String = DefKey1, _
                                        Optional ByVal key2 As String = DefKey2, _
                                        Optional ByVal key3 As String = DefKey3 _
                                        ) As Byte()
        On Error GoTo Err_Exit
        Dim rtn() As Byte = {}
        Dim b1() As Byte
        If crypt Then
            ' Encrypts with key1, decrypts with key2, then encrypts with key3; decryption runs the
            ' inverse steps with the keys in reverse order. A DES decrypt undoes a DES encrypt
            ' with the same key, so three equal keys give the same bytes as one CryptDesBytes call
            ' with that key.
            b1 = CryptDesBytes(data, True, key1)
            ' After the first stage the data is a whole number of 8-byte blocks, so the later
            ' stages add no padding. An empty stage result stops the chain and leaves rtn empty.
            If UBound(b1) >= 0 Then b1 = CryptDesBytes(b1, False, key2)
            If UBound(b1) >= 0 Then rtn = CryptDesBytes(b1, True, key3)
        Else
            b1 = CryptDesBytes(data, False, key3)
            If UBound(b1) >= 0 Then b1 = CryptDesBytes(b1, True, key2)
            If UBound(b1) >= 0 Then rtn = CryptDesBytes(b1, False, key1)
        End If
        Return rtn
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return rtn
    End Function

    ''' <summary>
    ''' Triple DES on exactly one block. The data and each key must be 8-byte arrays (UBound 7),
    ''' otherwise an empty array is returned without logging. The keys are raw bytes, so no
    ''' Shift-JIS conversion or padding happens.
    ''' </summary>
    Public Shared Function CryptDes3Byte(ByRef data() As Byte, _
                                        ByVal crypt As Boolean, _
                                        ByRef key1() As Byte, _
                                        ByRef key2() As Byte, _
                                        ByRef key3() As Byte _
                                        ) As Byte()
        On Error GoTo Err_Exit
        Dim rtn() As Byte = {}
        Dim b1() As Byte
        If UBound(key1) <> 7 Or UBound(key2) <> 7 Or UBound(key3) <> 7 _
            Or UBound(data) <> 7 Then Return rtn
        If crypt Then
            b1 = CryptDesByte(data, True, key1)
            If UBound(b1) >= 0 Then b1 = CryptDesByte(b1, False, key2)
            If UBound(b1) >= 0 Then rtn = CryptDesByte(b1, True, key3)
        Else
            b1 = CryptDesByte(data, False, key3)
            If UBound(b1) >= 0 Then b1 = CryptDesByte(b1, True, key2)
            If UBound(b1) >= 0 Then rtn = CryptDesByte(b1, False, key1)
        End If
        Return rtn
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return rtn
    End Function

    ''' <summary>
    ''' The same triple chain at bit level. Every array has 64 elements, each expected to be 0 or 1,
    ''' in the layout that CryptDesByte produces.
    ''' </summary>
    Public Shared Function CryptDes3Bit(ByRef data() As Byte, _
                                        ByVal crypt As Boolean, _
                                        ByRef key1() As Byte, _
                                        ByRef key2() As Byte, _
                                        ByRef key3() As Byte _
                                        ) As Byte()
        On Error GoTo Err_Exit
        Dim rtn() As Byte = {}
        Dim b1() As Byte
        If UBound(key1) <> 63 Or UBound(key2) <> 63 Or UBound(key3) <> 63 _
            Or UBound(data) <> 63 Then Return rtn
        If crypt Then
            b1 = CryptDesBit(data, True, key1)
            If UBound(b1) >= 0 Then b1 = CryptDesBit(b1, False, key2)
            If UBound(b1) >= 0 Then rtn = CryptDesBit(b1, True, key3)
        Else
            b1 = CryptDesBit(data, False, key3)
            If UBound(b1) >= 0 Then b1 = CryptDesBit(b1, True, key2)
            If UBound(b1) >= 0 Then rtn = CryptDesBit(b1, False, key1)
        End If
        Return rtn
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return rtn
    End Function
    '-------------------------------------------------------------------------------
    'DESによる文字列の暗号化（632の仕様と同じ）
    '-------------------------------------------------------------------------------
    Public Shared Function CryptDesStrs(ByVal data As String, _
                                        ByVal crypt As Boolean, _
                                        Optional ByVal key As String = DefKey1 _
                                        ) As String
        ' Single-DES counterpart of CryptDes3Strs, with the same Shift-JIS, Base64 and
        ' padding-removal handling. With one key, its output equals CryptDes3Strs called with that
        ' key for all three keys.
        On Error GoTo Err_Exit
        Dim rtn As String = ""
        Dim b1 As Byte()
        If data Is Nothing Then data = ""
        If crypt Then
            b1 = Encoding.GetEncoding("SHIFT-JIS").GetBytes(data)
        Else
            b1 = clsBase64.Base64Decode(data)
        End If
        Dim b2 As Byte() = CryptDesBytes(b1, crypt, key)
        If UBound(b2) >= 0 Then
            If crypt Then
                Return clsBase64.Base64Encode(b2)
            Else
                rtn = Encoding.GetEncoding("SHIFT-JIS").GetString(b2)
                Do While Len(rtn) > 0
                    If Asc(Mid(rtn, Len(rtn), 1)) <> 0 Then Exit Do
                    rtn = Left(rtn, Len(rtn) - 1)
                Loop
            End If
        End If
        Return rtn
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return rtn
    End Function

    ''' <summary>
    ''' Splits the data into 8-byte blocks and processes each one on its own with the same key.
    ''' There is no chaining between blocks, so equal plaintext blocks give equal ciphertext blocks.
    ''' </summary>
    Public Shared Function CryptDesBytes(ByRef data() As Byte, _
                                        ByVal crypt As Boolean, _
                                        Optional ByVal key As String = DefKey1 _
                                        ) As Byte()
        On Error GoTo Err_Exit
        Dim rtn() As Byte = {}
        '（半角英数記号のみ対応)
        Dim b1() As Byte
        Dim b2(7) As Byte, b3() As Byte
        Dim i As Long, k As Long
        ' The key string becomes Shift-JIS bytes, then ReDim Preserve fixes it at 8 bytes. Longer
        ' keys are cut after the eighth byte and shorter ones are filled with zero bytes; for
        ' example, a 5-character ASCII key gets 3 zero bytes appended.
        Dim kb() As Byte = Encoding.GetEncoding("SHIFT-JIS").GetBytes(key)
        ReDim Preserve kb(7)
        b1 = data
        ' rtn starts empty (UBound -1), so an empty data array skips the loop and returns no
        ' bytes.
        ReDim rtn(-1)
        i = 0
        Do While i <= UBound(b1)
            ' Fills one 8-byte block, taking the next input byte while any remain and leaving
            ' zeros after them. For example, with 10 input bytes the second block holds bytes 8
            ' and 9 followed by six zeros.
            For k = 0 To UBound(b2)
                b2(CInt(k)) = 0
                If i <= UBound(b1) Then
                    b2(CInt(k)) = b1(CInt(i))
                    i = i + 1
                End If
            Next
            b3 = CryptDesByte(b2, crypt, kb)
            If UBound(b3) >= 0 Then
                ' The first block grows rtn from UBound -1 to 7. Later blocks enlarge it by 8 with
                ' Preserve, for example to 15 for the second block.
                If UBound(rtn) < 0 Then
                    ReDim rtn(UBound(rtn) + UBound(b3) + 1)
                Else
                    ReDim Preserve rtn(UBound(rtn) + UBound(b3) + 1)
                End If
                For k = 0 To UBound(b3)
                    ' Writes the block into the last 8 slots. With UBound(rtn)=15 the index is
                    ' 15-7+k, so slots 8 to 15.
                    rtn(CInt(UBound(rtn) - UBound(b3) + k)) = b3(CInt(k))
                Next
            Else
                ' If any block fails, the whole result is dropped, so no partial output is
                ' returned.
                rtn = {}
                Exit Do
            End If
        Loop
        Return rtn
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return {}
    End Function

    ''' <summary>
    ''' Runs DES on one 8-byte block by spreading data and key into 64 bit entries, calling
    ''' CryptDesBit and packing the result back into bytes. It returns an empty array unless both
    ''' inputs have exactly 8 bytes.
    ''' </summary>
    Public Shared Function CryptDesByte(ByRef data() As Byte, _
                                        ByVal crypt As Boolean, _
                                        ByRef key() As Byte _
                                        ) As Byte()
        On Error GoTo Err_Exit
        Dim rtn() As Byte = {}
        Dim i As Long
        Dim k(63) As Byte
        Dim b1(63) As Byte
        Dim b3() As Byte
        If UBound(key) <> 7 Or UBound(data) <> 7 Then
            Return rtn
        End If
        ' Bit j of byte i goes to index i*8+j, least significant bit first; for example, byte
        ' value 6 sets entries i*8+1 and i*8+2 to 1 and the other six to 0. The key's top bits
        ' land on indexes i*8+7, which PC1 never selects, so keys differing only in those bits act
        ' the same.
        For i = 0 To 7
            k(CInt(i * 8 + 7)) = CByte((key(CInt(i)) And 128) \ 128)
            k(CInt(i * 8 + 6)) = CByte((key(CInt(i)) And 64) \ 64)
            k(CInt(i * 8 + 5)) = CByte((key(CInt(i)) And 32) \ 32)
            k(CInt(i * 8 + 4)) = CByte((key(CInt(i)) And 16) \ 16)
            k(CInt(i * 8 + 3)) = CByte((key(CInt(i)) And 8) \ 8)
            k(CInt(i * 8 + 2)) = CByte((key(CInt(i)) And 4) \ 4)
            k(CInt(i * 8 + 1)) = CByte((key(CInt(i)) And 2) \ 2)
            k(CInt(i * 8 + 0)) = CByte((key(CInt(i)) And 1) \ 1)
            b1(CInt(i * 8 + 7)) = CByte((data(CInt(i)) And 128) \ 128)
            b1(CInt(i * 8 + 6)) = CByte((data(CInt(i)) And 64) \ 64)
            b1(CInt(i * 8 + 5)) = CByte((data(CInt(i)) And 32) \ 32)
            b1(CInt(i * 8 + 4)) = CByte((data(CInt(i)) And 16) \ 16)
            b1(CInt(i * 8 + 3)) = CByte((data(CInt(i)) And 8) \ 8)
            b1(CInt(i * 8 + 2)) = CByte((data(CInt(i)) And 4) \ 4)
            b1(CInt(i * 8 + 1)) = CByte((data(CInt(i)) And 2) \ 2)
            b1(CInt(i * 8 + 0)) = CByte((data(CInt(i)) And 1) \ 1)
        Next
        b3 = CryptDesBit(b1, crypt, k)
        If UBound(b3) >= 0 Then
            ReDim rtn(7)
            For i = 0 To 7
                ' Reverses the unpacking layout, weighting entry i*8+j by 2^j. For example,
                ' entries i*8+1 and i*8+2 set with the rest clear give byte 6 again.
                rtn(CInt(i)) = CByte(b3(CInt(i * 8 + 7)) * 128 + _
                                    b3(CInt(i * 8 + 6)) * 64 + _
                                    b3(CInt(i * 8 + 5)) * 32 + _
                                    b3(CInt(i * 8 + 4)) * 16 + _
                                    b3(CInt(i * 8 + 3)) * 8 + _
                                    b3(CInt(i * 8 + 2)) * 4 + _
                                    b3(CInt(i * 8 + 1)) * 2 + _
                                    b3(CInt(i * 8 + 0)) * 1)
            Next
            Return rtn
        End If
        Return rtn
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return {}
    End Function
    ''' <summary>
    ''' Core DES on 64 bit entries. It builds 16 subkeys of 48 bits, applies the initial
    ''' permutation, runs 16 Feistel rounds, then applies the final permutation. When crypt is False
    ''' the subkeys are used in reverse order. Arrays that do not have 64 entries give an empty
    ''' result.
    ''' </summary>
    Public Shared Function CryptDesBit(ByRef data() As Byte, _
                                        ByVal crypt As Boolean, _
                                        ByRef key() As Byte _
                                        ) As Byte()
        On Error GoTo Err_Exit
        Dim rtn() As Byte = {}

        Dim i As Long, t As Long
        Dim kb(63) As Byte
        Dim b1(63) As Byte, b2(63) As Byte
        Dim l(31) As Byte, r(31) As Byte, _
            tr(31) As Byte, f(47) As Byte
        Dim tp(47) As Byte

        Dim w1 As Byte
        Dim cd(55) As Byte, cw(27) As Byte, cx(27) As Byte
        Dim ck(15, 47) As Byte
        Dim k As Long
        Dim ti As Long
        Dim td As Byte

        'オプション設定
        If UBound(key) <> 63 Or UBound(data) <> 63 Then
            Return rtn
        End If
        ' The permutation and S-box tables are shared fields filled on first use, and they must be
        ' set before the lookups below.
        Call InitCryptDes()

        'KeySetup
        For i = 0 To 63
            kb(CInt(i)) = key(CInt(i))
        Next

        ' PC1 values are 1-based positions, hence the -1. PC1 picks 56 of the 64 key entries, and
        ' the two 28-entry halves are then rotated separately.
        For i = 0 To 55
            cd(CInt(i)) = kb(PC1(i) - 1)
        Next
        For i = 0 To 27
            cw(CInt(i)) = cd(CInt(i))
            cx(CInt(i)) = cd(CInt(i + 28))
        Next

        ' Each round rotates both halves left by LS(i) places, one place per inner pass, and the
        ' rotations add up across rounds. The 16 shift counts sum to 28, so both halves end where
        ' they started.
        For i = 0 To 15
            For t = 0 To LS(i) - 1
                ' One left rotation: element 0 moves to the end and every other element moves down
                ' one place.
                w1 = cw(0) : For k = 0 To 26 : cw(CInt(k)) = cw(CInt(k + 1)) : Next : cw(27) = w1
                w1 = cx(0) : For k = 0 To 26 : cx(CInt(k)) = cx(CInt(k + 1)) : Next : cx(27) = w1
            Next
            For k = 0 To 27
                cd(CInt(k)) = cw(CInt(k))
                cd(CInt(k + 28)) = cx(CInt(k))
            Next
            ' PC2 picks 48 of the 56 entries as the subkey for round i, stored in row i of ck.
            For k = 0 To 47
                ck(CInt(i), CInt(k)) = cd(PC2(k) - 1)
            Next
        Next

        'Dataセット
        For i = 0 To 63
            b1(CInt(i)) = data(CInt(i))
        Next

        '変換
        For i = 0 To 31
            ' The first 32 permuted entries form the left half, held in tr, and the last 32 form
            ' the right half, held in l.
            tr(CInt(i)) = b1(IP(i) - 1)
        Next
        For i = 32 To 63
            l(CInt(i - 32)) = b1(IP(i) - 1)
        Next

        ' In each round, r keeps the old right half. The new right half is the old left half XORed
        ' with the f-function of the old right half, and the old right half becomes the new left
        ' half.
        For i = 0 To 15
            For k = 0 To 31
                r(CInt(k)) = l(CInt(k))
            Next

            For k = 0 To 47
                If crypt Then
                    f(CInt(k)) = CByte(l(EP(k) - 1) Xor ck(CInt(i), CInt(k)))
                Else
                    ' Decryption runs the same rounds with subkeys taken from ck row 15 down to
                    ' row 0.
                    f(CInt(k)) = CByte(l(EP(k) - 1) Xor ck(CInt(15 - i), CInt(k)))
                End If
            Next

            For k = 0 To 7
                t = 6 * k
                ' Each 6-entry group selects an S-box cell. The first and last entries give the
                ' row (0 to 3) and the middle four give the column (0 to 15), so the index is
                ' row*16+column. For example, entries 1,0,0,0,1,1 give row 3, column 1, index 49.
                ti = SBOX(CInt(k))((CInt(f(CInt(t + 0))) * 2 + CInt(f(CInt(t + 5))) * 1) * 16 + (CInt(f(CInt(t + 1))) * 8 + CInt(f(CInt(t + 2))) * 4 + CInt(f(CInt(t + 3))) * 2 + CInt(f(CInt(t + 4))) * 1))
                t = 4 * k
                ' The 4-bit S-box output is written most significant bit first, so value 9 gives
                ' entries 1,0,0,1.
                tp(CInt(t + 0)) = CByte(ti \ 8 And 1)
                tp(CInt(t + 1)) = CByte(ti \ 4 And 1)
                tp(CInt(t + 2)) = CByte(ti \ 2 And 1)
                tp(CInt(t + 3)) = CByte(ti \ 1 And 1)
            Next
            ' MP reorders the 32 S-box output bits before they are XORed with the old left half.
            For k = 0 To 31
                l(CInt(k)) = CByte(tp(MP(k) - 1) Xor tr(CInt(k)))
            Next
            For k = 0 To 31
                tr(CInt(k)) = r(CInt(k))
            Next
        Next

        ' After the last round the halves are swapped. b2 then takes the right half first, and FP,
        ' the table labelled as the inverse permutation, is applied.
        For i = 0 To 31
            td = tr(CInt(i))
            tr(CInt(i)) = l(CInt(i))
            l(CInt(i)) = td
        Next

        For i = 0 To 31
            b2(CInt(i)) = tr(CInt(i))
        Next
        For i = 32 To 63
            b2(CInt(i)) = l(CInt(i - 32))
        Next

        For i = 0 To 63
            b1(CInt(i)) = b2(FP(i) - 1)
        Next

        ' Returns b1, which now holds the output bits. b1 is a local array created on each call,
        ' so the caller's data array is never written even though it is passed ByRef.
        Return b1
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
        Return rtn
    End Function

    ''' <summary>
    ''' This flag is set only after every table has been assigned. If setup fails part-way it stays
    ''' False, and the next call rebuilds the tables.
    ''' </summary>
    Private Shared initFlag As Boolean
    ''' <summary>
    ''' Fills the shared permutation, shift and S-box tables once, and later calls return at once.
    ''' Apart from the S-boxes, the tables hold 1-based positions, which the callers convert with
    ''' -1.
    ''' </summary>
    Private Shared Sub InitCryptDes()
        On Error GoTo Err_Exit
        If initFlag Then Exit Sub
        'Permuted Choice 1
        Dim PC1Work() As Integer = New Integer() {57, 49, 41, 33, 25, 17, 9, 1, _
                                                  58, 50, 42, 34, 26, 18, 10, 2, _
                                                  59, 51, 43, 35, 27, 19, 11, 3, _
                                                  60, 52, 44, 36, 63, 55, 47, 39, _
                                                  31, 23, 15, 7, 62, 54, 46, 38, _
                                                  30, 22, 14, 6, 61, 53, 45, 37, _
                                                  29, 21, 13, 5, 28, 20, 12, 4}
        PC1 = PC1Work

        'Permuted Choice 2
        Dim PC2Work() As Integer = New Integer() {14, 17, 11, 24, 1, 5, _
                                                            3, 28, 15, 6, 21, 10, _
                                                            23, 19, 12, 4, 26, 8, _
                                                            16, 7, 27, 20, 13, 2, _
                                                            41, 52, 31, 37, 47, 55, _
                                                            30, 40, 51, 45, 33, 48, _
                                                            44, 49, 39, 56, 34, 53, _
                                                            46, 42, 50, 36, 29, 32}
        PC2 = PC2Work

        '鍵シフト量
        Dim LSWork() As Integer = New Integer() {1, 1, 2, 2, 2, 2, 2, 2, 1, 2, 2, 2, 2, 2, 2, 1}
        ' LS gives the number of one-place left rotations applied to each key half in each round.
        LS = LSWork

        '初期転置関数
        Dim IPWork() As Integer = New Integer() {58, 50, 42, 34, 26, 18, 10, 2, _
                                        60, 52, 44, 36, 28, 20, 12, 4, _
                                        62, 54, 46, 38, 30, 22, 14, 6, _
                                        64, 56, 48, 40, 32, 24, 16, 8, _
                                        57, 49, 41, 33, 25, 17, 9, 1, _
                                        59, 51, 43, 35, 27, 19, 11, 3, _
                                        61, 53, 45, 37, 29, 21, 13, 5, _
                                        63, 55, 47, 39, 31, 23, 15, 7}
        IP = IPWork

        'メッセージ拡張関数
        Dim MPWork() As Integer = {16, 7, 20, 21, 29, 12, 28, 17, _
                                                1, 15, 23, 26, 5, 18, 31, 10, _
                                                2, 8, 24, 14, 32, 27, 3, 9, _
                                                19, 13, 30, 6, 22, 11, 4, 25}
        MP = MPWork
        '逆転置関数
        Dim FPWork() As Integer = {40, 8, 48, 16, 56, 24, 64, 32, _
                                                39, 7, 47, 15, 55, 23, 63, 31, _
                                                38, 6, 46, 14, 54, 22, 62, 30, _
                                                37, 5, 45, 13, 53, 21, 61, 29, _
                                                36, 4, 44, 12, 52, 20, 60, 28, _
                                                35, 3, 43, 11, 51, 19, 59, 27, _
                                                34, 2, 42, 10, 50, 18, 58, 26, _
                                                33, 1, 41, 9, 49, 17, 57, 25}
        FP = FPWork

        'データ拡張関数
        Dim EPWork() As Integer = New Integer() {32, 1, 2, 3, 4, 5, 4, 5, 6, 7, 8, 9, _
                                                           8, 9, 10, 11, 12, 13, 12, 13, 14, 15, 16, 17, _
                                                           16, 17, 18, 19, 20, 21, 20, 21, 22, 23, 24, 25, _
                                                           24, 25, 26, 27, 28, 29, 28, 29, 30, 31, 32, 1}
        ' EP expands 32 entries to 48 by repeating the edge entries of each 4-entry group, so the
        ' result can be XORed with the 48-bit subkey.
        EP = EPWork

        'S Box定義
        SBOX(0) = New Integer() {14, 4, 13, 1, 2, 15, 11, 8, 3, 10, 6, 12, 5, 9, 0, 7, _
                                            0, 15, 7, 4, 14, 2, 13, 1, 10, 6, 12, 11, 9, 5, 3, 8, _
                                            4, 1, 14, 8, 13, 6, 2, 11, 15, 12, 9, 7, 3, 10, 5, 0, _
                                            15, 12, 8, 2, 4, 9, 1, 7, 5, 11, 3, 14, 10, 0, 6, 13}
        ' Like SBOX(0), each S-box is a flat 64-entry array read as four rows of 16 values, each
        ' value between 0 and 15.
        SBOX(1) = New Integer() {15, 1, 8, 14, 6, 11, 3, 4, 9, 7, 2, 13, 12, 0, 5, 10, _
                                            3, 13, 4, 7, 15, 2, 8, 14, 12, 0, 1, 10, 6, 9, 11, 5, _
                                            0, 14, 7, 11, 10, 4, 13, 1, 5, 8, 12, 6, 9, 3, 2, 15, _
                                            13, 8, 10, 1, 3, 15, 4, 2, 11, 6, 7, 12, 0, 5, 14, 9}
        SBOX(2) = New Integer() {10, 0, 9, 14, 6, 3, 15, 5, 1, 13, 12, 7, 11, 4, 2, 8, _
                                            13, 7, 0, 9, 3, 4, 6, 10, 2, 8, 5, 14, 12, 11, 15, 1, _
                                            13, 6, 4, 9, 8, 15, 3, 0, 11, 1, 2, 12, 5, 10, 14, 7, _
                                            1, 10, 13, 0, 6, 9, 8, 7, 4, 15, 14, 3, 11, 5, 2, 12}
        SBOX(3) = New Integer() {7, 13, 14, 3, 0, 6, 9, 10, 1, 2, 8, 5, 11, 12, 4, 15, _
                                            13, 8, 11, 5, 6, 15, 0, 3, 4, 7, 2, 12, 1, 10, 14, 9, _
                                            10, 6, 9, 0, 12, 11, 7, 13, 15, 1, 3, 14, 5, 2, 8, 4, _
                                            3, 15, 0, 6, 10, 1, 13, 8, 9, 4, 5, 11, 12, 7, 2, 14}
        SBOX(4) = New Integer() {2, 12, 4, 1, 7, 10, 11, 6, 8, 5, 3, 15, 13, 0, 14, 9, _
                                            14, 11, 2, 12, 4, 7, 13, 1, 5, 0, 15, 10, 3, 9, 8, 6, _
                                            4, 2, 1, 11, 10, 13, 7, 8, 15, 9, 12, 5, 6, 3, 0, 14, _
                                            11, 8, 12, 7, 1, 14, 2, 13, 6, 15, 0, 9, 10, 4, 5, 3}
        SBOX(5) = New Integer() {12, 1, 10, 15, 9, 2, 6, 8, 0, 13, 3, 4, 14, 7, 5, 11, _
                                            10, 15, 4, 2, 7, 12, 9, 5, 6, 1, 13, 14, 0, 11, 3, 8, _
                                            9, 14, 15, 5, 2, 8, 12, 3, 7, 0, 4, 10, 1, 13, 11, 6, _
                                            4, 3, 2, 12, 9, 5, 15, 10, 11, 14, 1, 7, 6, 0, 8, 13}
        SBOX(6) = New Integer() {4, 11, 2, 14, 15, 0, 8, 13, 3, 12, 9, 7, 5, 10, 6, 1, _
                                            13, 0, 11, 7, 4, 9, 1, 10, 14, 3, 5, 12, 2, 15, 8, 6, _
                                            1, 4, 11, 13, 12, 3, 7, 14, 10, 15, 6, 8, 0, 5, 9, 2, _
                                            6, 11, 13, 8, 1, 4, 10, 7, 9, 5, 0, 15, 14, 2, 3, 12}
        SBOX(7) = New Integer() {13, 2, 8, 4, 6, 15, 11, 1, 10, 9, 3, 14, 5, 0, 12, 7, _
                                            1, 15, 13, 8, 10, 3, 7, 4, 12, 5, 6, 11, 0, 14, 9, 2, _
                                            7, 11, 4, 1, 9, 12, 14, 2, 0, 6, 10, 13, 15, 3, 5, 8, _
                                            2, 1, 14, 7, 4, 10, 8, 13, 15, 12, 9, 0, 3, 5, 6, 11}


        ' Set last, so the flag is True only once every table above exists.
        initFlag = True
        Exit Sub
Err_Exit:
        Call WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)
    End Sub

    'Permuted Choice 1
    Private Shared PC1 As Object
    'Permuted Choice 2
    Private Shared PC2 As Object
    '鍵シフト量
    Private Shared LS As Object
    '初期転置関数
    Private Shared IP As Object
    'メッセージ拡張関数
    Private Shared MP As Object
    '逆転置関数
    Private Shared FP As Object
    'データ拡張関数
    Private Shared EP As Object
    'S Box定義
    Private Shared SBOX(7) As Object

End Class
