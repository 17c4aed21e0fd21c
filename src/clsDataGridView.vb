''' <summary>
''' URL一覧のデータグリッド: ユーザーが設定した列幅を終了時に保存し、次回起動時に復元する。
''' </summary>
Public Class clsDataGridView
    Inherits DataGridView

    ''' <summary>列幅を読み込む(保存が無い、または列数が違う場合はデザイナの幅のまま)</summary>
    Public Sub ReadColWidths()
        ' ReadFromSize fills the grid's saved bounds and window state as well, but only widths is
        ' used after the call; l, t, w, h and ws exist to complete its parameter list.
        Dim l, t, w, h As Integer
        Dim ws As FormWindowState
        Dim widths() As String = Nothing
        With New clsFormInfo
            .ReadFromSize(Name, l, t, w, h, ws, widths)
        End With
        ' Saved widths are applied only when their count equals the column count, so a list saved
        ' for a different set of columns is ignored and every column keeps its current width.
        If widths.Length = Columns.Count Then
            For cnt As Integer = 0 To Columns.Count - 1
                ' Val of a blank or non-numeric entry is 0, so that column is left alone; for
                ' example "333" sets 333 and "" keeps the width.
                If Val(widths(cnt)) > 0 Then Columns(cnt).Width = Val(widths(cnt))
            Next
        End If
    End Sub

    ''' <summary>列幅を保存する</summary>
    Public Sub SaveColWidths()
        Dim widths(Columns.Count - 1) As String
        For cnt As Integer = 0 To Columns.Count - 1
            widths(cnt) = CStr(Columns(cnt).Width)
        Next
        With New clsFormInfo
            ' The state is always stored as Normal because ReadColWidths reads back only the
            ' widths; the entry is keyed by the control's Name, the same key ReadColWidths reads.
            .SaveFromSize(Name, Left, Top, Width, Height, FormWindowState.Normal, widths)
        End With
    End Sub
End Class
