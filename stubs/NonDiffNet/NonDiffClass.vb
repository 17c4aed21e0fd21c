' Stand-in for the outside text-diff and character-code library NonDiffNet, which is not to be had.
' Only the members that ObdaVex calls, written from its callers:
'  - GetCodeName names the character code of bytes; the detection is handed on to UTF.Unknown.
'  - *_To_VbUnicode decode bytes with the matching encoding.
'  - NonDiff is a line diff; the comparison is handed on to DiffPlex.
' NonDiff(text0, text1, excludeEmptyLines, n, start0, start1, name0, name1):
'  - text0/text1: the old and new text, lines split on CRLF (one trailing CRLF makes no extra line).
'  - excludeEmptyLines: empty lines take no part in the comparison and get no row.
'  - n: the fewest equal lines that bring the texts back in step. Equal runs shorter than n that
'    lie between two changes are folded into one change, whose lines are paired as UPD; so n = 1
'    is the plain diff, and the callers search n from 10 down to 1 for the fewest differences.
'  - start0/start1: the number given to the first line of text0/text1.
'  - name0/name1: the names in the header row.
' The result is String(4, rows): row 0 the header (kind, "NO", name0, "NO", name1), then one row a
' line with field 0 = "ADD", "DEL", "UPD" or "" (equal), fields 1/3 the line numbers and fields
' 2/4 the lines; every cell is a String, "" where empty.
Imports System.Collections.Generic
Imports System.Text

Public Class NonDiffClass

    Public Function GetCodeName(ByVal bytes() As Byte, ByVal flag As Boolean) As String
        ' flag is taken as the callers pass it; the detection always reads all the bytes.
        Dim found = UtfUnknown.CharsetDetector.DetectFromBytes(bytes).Detected
        If found Is Nothing Then Return "BIN"
        Select Case found.EncodingName
            Case "shift-jis" : Return "SJIS"
            Case "iso-2022-jp" : Return "JIS"
            Case "euc-jp" : Return "EUC"
            Case "utf-16le", "utf-16be" : Return "UNICODE"
            Case "utf-7" : Return "UTF7"
            Case "utf-8" : Return "UTF8"
        End Select
        Return found.EncodingName.ToUpper()
    End Function

    Public Function SJIS_To_VbUnicode(ByVal bytes() As Byte) As String
        Return Decode("shift_jis", bytes)
    End Function

    Public Function JIS_To_VbUnicode(ByVal bytes() As Byte) As String
        Return Decode("iso-2022-jp", bytes)
    End Function

    Public Function EUC_To_VbUnicode(ByVal bytes() As Byte) As String
        Return Decode("euc-jp", bytes)
    End Function

    Public Function UNICODE_To_VbUnicode(ByVal bytes() As Byte) As String
        ' A byte order mark says which end comes first; without one, little-endian.
        If bytes.Length >= 2 AndAlso bytes(0) = &HFE AndAlso bytes(1) = &HFF Then Return Decode("utf-16BE", bytes)
        Return Decode("utf-16", bytes)
    End Function

    Public Function UTF7_To_VbUnicode(ByVal bytes() As Byte) As String
        Return Decode("utf-7", bytes)
    End Function

    Public Function UTF8_To_VbUnicode(ByVal bytes() As Byte) As String
        Return Decode("utf-8", bytes)
    End Function

    Private Function Decode(ByVal name As String, ByVal bytes() As Byte) As String
        Return Encoding.GetEncoding(name).GetString(bytes).TrimStart(ChrW(&HFEFF))
    End Function

    Public Function NonDiff(ByVal text0 As String, ByVal text1 As String, ByVal excludeEmptyLines As Boolean, ByVal n As Integer,
                            ByVal start0 As Integer, ByVal start1 As Integer, ByVal name0 As String, ByVal name1 As String) As String(,)
        Dim nums0 = Numbers(text0, excludeEmptyLines)
        Dim nums1 = Numbers(text1, excludeEmptyLines)
        Dim res = DiffPlex.Differ.Instance.CreateCustomDiffs(text0, text1, False, Function(s) Kept(s, excludeEmptyLines))
        Dim rows As New List(Of String())
        rows.Add(New String() {"区分", "NO", name0, "NO", name1})

        Dim a As Integer = 0
        Dim b As Integer = 0
        Dim blocks = res.DiffBlocks
        Dim k As Integer = 0
        Do
            ' The change that starts at block k takes in the blocks after it while fewer than n
            ' equal lines stand between them.
            Dim endA, endB As Integer
            If k < blocks.Count Then
                endA = blocks(k).DeleteStartA + blocks(k).DeleteCountA
                endB = blocks(k).InsertStartB + blocks(k).InsertCountB
            Else
                endA = res.PiecesOld.Count
                endB = res.PiecesNew.Count
            End If
            Dim startA As Integer = endA
            Dim startB As Integer = endB
            If k < blocks.Count Then
                startA = blocks(k).DeleteStartA
                startB = blocks(k).InsertStartB
                Do While k + 1 < blocks.Count AndAlso blocks(k + 1).DeleteStartA - endA < n
                    k += 1
                    endA = blocks(k).DeleteStartA + blocks(k).DeleteCountA
                    endB = blocks(k).InsertStartB + blocks(k).InsertCountB
                Loop
            End If
            ' Equal lines before the change.
            Do While a < startA
                rows.Add(New String() {"", CStr(nums0(a) + start0), res.PiecesOld(a), CStr(nums1(b) + start1), res.PiecesNew(b)})
                a += 1 : b += 1
            Loop
            ' The change, its lines paired.
            Do While a < endA Or b < endB
                Dim row() As String = {"", "", "", "", ""}
                If a < endA Then
                    row(1) = CStr(nums0(a) + start0) : row(2) = res.PiecesOld(a) : a += 1
                End If
                If b < endB Then
                    row(3) = CStr(nums1(b) + start1) : row(4) = res.PiecesNew(b) : b += 1
                End If
                If row(1) = "" Then
                    row(0) = "ADD"
                ElseIf row(3) = "" Then
                    row(0) = "DEL"
                ElseIf row(2) <> row(4) Then
                    row(0) = "UPD"
                End If
                rows.Add(row)
            Loop
            k += 1
        Loop While k <= blocks.Count

        Dim dif(4, rows.Count - 1) As String
        For i As Integer = 0 To rows.Count - 1
            For j As Integer = 0 To 4
                dif(j, i) = rows(i)(j)
            Next
        Next
        Return dif
    End Function

    ''' <summary>The lines of text, split on CRLF, less one trailing CRLF and, when asked, less the empty lines.</summary>
    Private Function Kept(ByVal text As String, ByVal excludeEmptyLines As Boolean) As String()
        Dim all = AllLines(text)
        Return Numbers(text, excludeEmptyLines).Select(Function(i) all(i)).ToArray()
    End Function

    ''' <summary>The 0-based numbers of the lines that Kept keeps.</summary>
    Private Function Numbers(ByVal text As String, ByVal excludeEmptyLines As Boolean) As List(Of Integer)
        Dim all = AllLines(text)
        Dim nums As New List(Of Integer)
        For i As Integer = 0 To all.Length - 1
            If Not (excludeEmptyLines And all(i) = "") Then nums.Add(i)
        Next
        Return nums
    End Function

    Private Function AllLines(ByVal text As String) As String()
        If text Is Nothing OrElse text = "" Then Return New String() {}
        If text.EndsWith(vbCrLf) Then text = text.Substring(0, text.Length - 2)
        Return Split(text, vbCrLf)
    End Function
End Class
