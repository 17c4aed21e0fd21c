''' <summary>
''' Converts between byte arrays and Base64 text using the 64-character table. Base64Encode packs
''' each three bytes into a Long and emits four six-bit table characters. Base64Decode turns each
''' four characters back into three bytes. '=' padding marks a short final group: the encoder
''' appends it and the decoder trims surplus bytes by it, and on a runtime error each function
''' passes the error text to WriteTraceLog.
''' </summary>
Public Class clsBase64

    '=========================================================================
    '機能 : Base64変換
    '引数 : 変換するデータ
    '戻値 : 変換後のデータ
    '=========================================================================

    Const Base64Chars As String = _
    "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"

    ''' <summary>
    ''' Builds the text one 24-bit group at a time; a zero-length array gives an empty string, and a
    ''' failure returns the characters produced so far.
    ''' </summary>
    Public Shared Function Base64Encode(ByRef byteData() As Byte) As String

        On Error GoTo Err_Renamed

        Dim lngIdx1 As Long
        Dim lngIdx2 As Long
        Dim lngValue As Long
        Dim strReturn As String
        Dim strPadding As String

        strReturn = ""     '戻値初期化
        strPadding = ""    '埋め文字初期化

        For lngIdx1 = 0 To UBound(byteData)
            If lngIdx1 Mod 3 = 0 Then
                lngValue = 0
            End If

            lngValue = lngValue * 256& + CLng(byteData(lngIdx1))

            '1～2バイトの端数（＝1バイトで埋める）
            If lngIdx1 = UBound(byteData) Then
                '端数の文字数繰り返し
                For lngIdx2 = 0 To (1 - (lngIdx1 Mod 3))
                    lngValue = lngValue * 256&
                    strPadding = strPadding & "="
                Next
            End If

            ' For the single byte 77 the value is 77*65536 = 5046272, giving 'T','Q','A','A'; the
            ' return then swaps the trailing 'A's for '==' to give 'TQ=='.
            If lngIdx1 Mod 3 = 2 Or lngIdx1 = UBound(byteData) Then
                strReturn = strReturn & Mid(Base64Chars, CInt((lngValue \ 262144) And 63) + 1, 1)
                strReturn = strReturn & Mid(Base64Chars, CInt((lngValue \ 4096&) And 63) + 1, 1)
                strReturn = strReturn & Mid(Base64Chars, CInt((lngValue \ 64&) And 63) + 1, 1)
                strReturn = strReturn & Mid(Base64Chars, CInt((lngValue \ 1&) And 63) + 1, 1)
            End If
        Next

        '変換した文字列の末尾に埋める
        Return Left(strReturn, Len(strReturn) - Len(strPadding)) & strPadding

        '例外が発生した場合
Err_Renamed:
        WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)

        Return strReturn

    End Function

    Public Shared Function Base64Decode(ByVal strData As String) As Byte()

        On Error GoTo Err_Renamed

        Dim lngIdx As Long
        Dim lngValue As Long
        Dim strPadding As String
        Dim byteReturn() As Byte
        Dim byteTemp() As Byte

        strPadding = ""          '埋め文字初期化
        ReDim byteReturn(-1)     '戻り値初期化
        ReDim byteTemp(-1)       '一時配列初期化

        For lngIdx = 0 To Len(strData) - 1
            If lngIdx Mod 4 = 0 Then
                lngValue = 0
                strPadding = ""
            End If

            ' Any character outside the table, not only '=', adds zero bits and counts as padding
            ' for this group.
            If InStr(Base64Chars, Mid(strData, lngIdx + 1, 1)) > 0 Then
                lngValue = lngValue * 64 + (InStr(Base64Chars, Mid(strData, lngIdx + 1, 1)) - 1)
            Else
                lngValue = lngValue * 64
                strPadding = strPadding & Mid(strData, lngIdx + 1, 1)
            End If

            If lngIdx Mod 4 = 3 Or lngIdx = Len(strData) - 1 Then
                ' byteTemp starts with upper bound -1, so the first group allocates three slots
                ' and later groups grow it by three.
                If UBound(byteTemp) < 0 Then
                    '初回
                    ReDim byteTemp(2)
                Else
                    '2回目以降
                    ReDim Preserve byteTemp(UBound(byteTemp) + 3)
                End If
                byteTemp(UBound(byteTemp) - 2) = CByte((lngValue \ 65536) Mod 256)
                byteTemp(UBound(byteTemp) - 1) = CByte((lngValue \ 256) Mod 256)
                byteTemp(UBound(byteTemp) - 0) = CByte((lngValue \ 1) Mod 256)
                ' Drops one byte per padding character, so 'TQ==' yields 77,0,0 cut down to the
                ' single byte 77.
                ReDim Preserve byteTemp(UBound(byteTemp) - Len(strPadding))
            End If

        Next

        Return byteTemp

        '例外が発生した場合
Err_Renamed:
        ' On error the empty byteReturn is returned, not the partly filled byteTemp.
        WriteTraceLog("System Error" & vbCrLf & Err.Description, Nothing)

        Return byteReturn

    End Function

End Class
