''' <summary>
''' Compares an old and a new text and shows them side by side in a grid, one row per line pair,
''' with each changed row tagged ADD, DEL or UPD and given its own background color. The caller sets
''' the public path, URL and chk_Env fields before showing the form. Load restores the saved
''' geometry, creates the diff object through InitNonDiff and starts tmrInit, so loading and
''' comparing run in a timer tick after Load returns. The tick builds a table whose row 0 is a
''' header and whose columns hold kind, old number, old text, new number and new text. DspDiffList
''' then renders that table and DiffCnt counts its changed rows.
''' </summary>
Public Class frmTextDiff

    Public pathOLD As String
    Public pathNEW As String

    Public pathOLD_URL As String
    Public pathNEW_URL As String

    Public chk_Env As String

    Dim objDiff As NonDiffNet.NonDiffClass
    Dim binMode As Boolean = False

    Private Sub frmTextDiff_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rType As String
        Dim mName As String
        Dim SFrm As New System.Diagnostics.StackTrace(False) ' StackFremオブジェクトの生成
        rType = SFrm.GetFrame(0).GetMethod.ReflectedType.FullName ' 属しているクラス名(タイプ名)
        mName = SFrm.GetFrame(0).GetMethod.Name ' プロシージャ名

        Dim top As Integer
        Dim left As Integer
        Dim wid As Integer
        Dim hgt As Integer
        Dim sts As FormWindowState

        Try
            ' The class name taken from the stack frame tags this START log line, which pairs with
            ' the E N D line written in FormClosed.
            WriteTraceLog(rType & "-----START-----", Nothing)
            '-----screen size Restore-----
            Dim cls As New clsFormInfo
            ' The values read for this form's Name are applied to the position, size and window
            ' state; FormClosed saves them under the same Name.
            cls.ReadFromSize(Me.Name, left, top, wid, hgt, sts)
            Me.Left = left
            Me.Top = top
            Me.Width = wid
            Me.Height = hgt
            Me.WindowState = sts

            dgvCOMP.Rows.Clear()
            ' The grid is cleared before the checkbox is set, so a CheckedChanged raised by this
            ' assignment finds no rows to show or hide.
            chkDiffNomi.Checked = clsEnv.Fields.DiffNomi

            InitNonDiff()
            stsLabel1.Text = "読み込み中..."
            tmrInit.Enabled = True

        Catch ex As Exception
            Call SystemError(rType & "." & mName, ex)

        End Try
    End Sub
    Private Sub tmrInit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInit.Tick
        Dim rType As String
        Dim mName As String
        Dim SFrm As New System.Diagnostics.StackTrace(False) ' StackFremオブジェクトの生成
        rType = SFrm.GetFrame(0).GetMethod.ReflectedType.FullName ' 属しているクラス名(タイプ名)
        mName = SFrm.GetFrame(0).GetMethod.Name ' プロシージャ名

        Try
            Dim dfList As String(,)
            Dim chk_envList As String()

            ' The timer is disabled first so the load and compare run once per Load.
            tmrInit.Enabled = False
            stsLabel1.Text = "読み込み中..."
            stsProgress.Value = 5

            'Tryブロック内の処理が終了すると、Finallyブロックの処理が実行される。
            chk_envList = Split(chk_Env & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)

            Dim beforeText As String = ""
            Dim afterText As String = ""
            Dim binOLD() As Byte
            Dim binNEW() As Byte

            ' The URL is fetched only when pathOLD is Nothing or empty; a set path whose file does
            ' not exist leaves beforeText empty.
            If pathOLD IsNot Nothing AndAlso pathOLD <> "" Then
                If System.IO.File.Exists(pathOLD) Then
                    beforeText = frmMain.TextRead(pathOLD)
                    If chk_envList(0) = "" AndAlso beforeText <> "" Then
                        beforeText = frmMain.GetDspText(beforeText)
                    End If

                End If

            Else
                binOLD = frmMain.GetWebPage(pathOLD_URL)
                ' Only a non-empty download is converted to text, so an empty response leaves
                ' beforeText as "".
                If binOLD.Length > 0 Then
                    beforeText = frmMain.BinToText(binOLD)
                    If chk_envList(0) = "" AndAlso beforeText <> "" Then
                        beforeText = frmMain.GetDspText(beforeText)
                    End If

                End If

            End If
            stsProgress.Value = 40
            ' DoEvents lets the status bar repaint the new progress value while the tick is still
            ' running.
            Application.DoEvents()

            If pathNEW IsNot Nothing AndAlso pathNEW <> "" Then
                If System.IO.File.Exists(pathNEW) Then
                    afterText = frmMain.TextRead(pathNEW)
                    If chk_envList(0) = "" AndAlso afterText <> "" Then
                        afterText = frmMain.GetDspText(afterText)
                    End If

                End If

            Else
                binNEW = frmMain.GetWebPage(pathNEW_URL)
                If binNEW.Length > 0 Then
                    afterText = frmMain.BinToText(binNEW)
                    If chk_envList(0) = "" AndAlso afterText <> "" Then
                        afterText = frmMain.GetDspText(afterText)
                    End If

                End If

            End If

            stsProgress.Value = 80
            Application.DoEvents()

            '-----非互換命令-----
            If binMode = False Then
                Dim diffmin As Integer
                Dim wk_diff As String(,)
                Dim diffcnt As Integer
                Dim num As Integer

                Dim excludeEmptyLine As Boolean = True

                '最適解を決定
                dfList = objDiff.NonDiff(beforeText, afterText, excludeEmptyLine, 10, 1, 1, "file0", "file1")

                diffmin = Me.DiffCnt(dfList)

                For num = 9 To 1 Step -1
                    wk_diff = objDiff.NonDiff(beforeText, afterText, excludeEmptyLine, num, 1, 1, "file0", "file1")
                    diffcnt = Me.DiffCnt(wk_diff)
                    If diffmin > diffcnt Then
                        dfList = wk_diff
                        diffmin = diffcnt
                    ElseIf diffmin < diffcnt Then
                        Exit For
                    End If
                Next
            Else
                Dim line0() As String
                Dim line1() As String

                ' Empty arrays give UBound of -1, so an empty side adds nothing to maxCnt.
                line0 = {}
                line1 = {}
                ' One trailing CRLF is removed so Split does not make a final empty line; "a" &
                ' vbCrLf & "b" & vbCrLf becomes {"a", "b"}.
                If beforeText.Length >= 2 AndAlso beforeText.Substring(beforeText.Length - 2, 2) = vbCrLf Then
                    beforeText = beforeText.Substring(0, beforeText.Length - 2)
                End If
                If beforeText <> "" Then
                    line0 = Split(beforeText, vbCrLf)
                End If

                If afterText.Length >= 2 AndAlso afterText.Substring(afterText.Length - 2, 2) = vbCrLf Then
                    afterText = afterText.Substring(0, afterText.Length - 2)
                End If
                If afterText <> "" Then
                    line1 = Split(afterText, vbCrLf)
                End If

                Dim maxCnt As Long = UBound(line0) + 1
                If maxCnt < UBound(line1) + 1 Then
                    maxCnt = UBound(line1) + 1
                End If

                ' The second dimension has maxCnt + 1 slots because slot 0 holds the header and
                ' lines use slots 1 to maxCnt.
                ReDim dfList(4, maxCnt)
                dfList(0, 0) = "区分"
                dfList(1, 0) = "NO"
                dfList(2, 0) = "file1"
                dfList(3, 0) = "NO"
                dfList(4, 0) = "file2"

                For i As Long = 1 To maxCnt
                    If i - 1 <= UBound(line0) Then
                        dfList(1, i) = i
                        dfList(2, i) = line0(i - 1)
                    End If
                    If i - 1 <= UBound(line1) Then
                        dfList(3, i) = i
                        dfList(4, i) = line1(i - 1)
                    End If
                    ' Cells beyond the shorter side stay Nothing, which VB compares as "", so a
                    ' missing line counts as empty. With old {"a", "b"} and new {"a"}, row 2
                    ' becomes DEL and row 1 keeps a Nothing kind, which marks it as unchanged.
                    If dfList(2, i) = "" And dfList(4, i) <> "" Then
                        dfList(0, i) = "ADD"
                    ElseIf dfList(2, i) <> "" And dfList(4, i) = "" Then
                        dfList(0, i) = "DEL"
                    ElseIf dfList(2, i) <> dfList(4, i) Then
                        dfList(0, i) = "UPD"
                    End If

                Next

            End If
            '-----データグリッドに表示-----
            DspDiffList(dfList)
            stsProgress.Value = 100
            Application.DoEvents()

            ' A table with no tagged row leads to a message that there are no differences.
            If Me.DiffCnt(dfList) <= 0 Then
                MessageBox.Show("差分はありません        ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            Call SystemError(rType & "." & mName, ex)
        Finally
            ' Finally clears the status text and progress bar whether the comparison succeeded or
            ' failed.
            stsLabel1.Text = ""
            stsProgress.Value = 0

        End Try
    End Sub
    ''' <summary>
    ''' Counts table rows from 1 to the last slot whose kind column is non-empty; row 0 is the
    ''' header and is skipped, and a Nothing kind counts as unchanged.
    ''' </summary>
    Public Function DiffCnt(ByVal diff As String(,)) As Integer
        Dim ret As Integer = 0
        Dim i As Integer

        For i = 1 To UBound(diff, 2)
            If diff(0, i) <> "" Then
                ret = ret + 1

            End If
        Next
        Return ret
    End Function
    Private Sub frmTextDiff_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim rType As String
        Dim mName As String
        Dim SFrm As New System.Diagnostics.StackTrace(False) ' StackFremオブジェクトの生成
        rType = SFrm.GetFrame(0).GetMethod.ReflectedType.FullName ' 属しているクラス名(タイプ名)
        mName = SFrm.GetFrame(0).GetMethod.Name ' プロシージャ名

        Try
            '-----screen saize Save-----
            Dim cls As New clsFormInfo
            ' The current geometry is stored under this form's Name so that Load can restore it
            ' next time.
            cls.SaveFromSize(Me.Name, Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)

            WriteTraceLog(rType & "-----E N D-----", Nothing)

        Catch ex As Exception
            Call SystemError(rType & "." & mName, ex)

        End Try
    End Sub
    Private Sub InitNonDiff()
        objDiff = New NonDiffNet.NonDiffClass

    End Sub
    ''' <summary>
    ''' Grid row i - 1 shows table row i. When the checkbox is checked, each new row starts hidden,
    ''' and only ADD, DEL or UPD rows are then made visible. Tabs in both texts are replaced with
    ''' spaces. The s array maps table columns to grid columns, so s(5) is the new text and s(6) is
    ''' the new line number.
    ''' </summary>
    Private Sub DspDiffList(ByRef dfList As String(,))
        dgvCOMP.Rows.Clear()
        Dim DispTop As Long = 0
        Dim s() As String
        For i As Long = 1 To UBound(dfList, 2)
            Dim dgrow As New DataGridViewRow

            dgrow.CreateCells(Me.dgvCOMP)
            If chkDiffNomi.Checked Then
                dgrow.Visible = False
            Else
                dgrow.Visible = True
            End If

            dgvCOMP.Rows.Add(dgrow)
            Dim moji(1) As String
            moji(0) = Replace(dfList(2, i), vbTab, " ")
            moji(1) = Replace(dfList(4, i), vbTab, " ")
            s = {Nothing, i, dfList(0, i), dfList(1, i), moji(0), moji(1), dfList(3, i)}

            dgvCOMP.Rows(i - 1).Cells("clmUPD").Value = s(2)
            dgvCOMP.Rows(i - 1).Cells("clmOLD_NO").Value = s(3)
            dgvCOMP.Rows(i - 1).Cells("clmOLD").Value = s(4)
            dgvCOMP.Rows(i - 1).Cells("clmNEW_NO").Value = s(6)
            dgvCOMP.Rows(i - 1).Cells("clmNEW").Value = s(5)

            If s(2) = "ADD" Then
                '-----追加の場合は書式を変えます。-----
                If DispTop <= 0 Then
                    DispTop = i

                End If
                ' The color is applied to every column so the whole row stands out.
                For j As Integer = 0 To dgvCOMP.Columns.Count - 1
                    dgvCOMP.Rows(i - 1).Cells(j).Style.BackColor = Color.FromArgb(&HFF, &HBB, &HBB)
                Next
                dgvCOMP.Rows(i - 1).Visible = True

            ElseIf s(2) = "DEL" Then
                If DispTop <= 0 Then
                    DispTop = i

                End If
                For j As Integer = 0 To dgvCOMP.Columns.Count - 1
                    dgvCOMP.Rows(i - 1).Cells(j).Style.BackColor = Color.FromArgb(&HDD, &HDD, &HDD)
                Next
                dgvCOMP.Rows(i - 1).Visible = True

            ElseIf s(2) = "UPD" Then
                If DispTop <= 0 Then
                    DispTop = i

                End If
                For j As Integer = 0 To dgvCOMP.Columns.Count - 1
                    dgvCOMP.Rows(i - 1).Cells(j).Style.BackColor = Color.FromArgb(&HBB, &HFF, &HFF)
                Next
                dgvCOMP.Rows(i - 1).Visible = True

            End If
        Next
        ' The grid scrolls so that the first changed row is the top displayed row.
        If DispTop - 1 >= 0 Then
            dgvCOMP.FirstDisplayedScrollingRowIndex = DispTop - 1

        End If
    End Sub

    Private Sub chkDiffNomi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDiffNomi.CheckedChanged
        Dim rType As String
        Dim mName As String
        Dim SFrm As New System.Diagnostics.StackTrace(False) ' StackFremオブジェクトの生成
        rType = SFrm.GetFrame(0).GetMethod.ReflectedType.FullName ' 属しているクラス名(タイプ名)
        mName = SFrm.GetFrame(0).GetMethod.Name ' プロシージャ名

        Try
            For i As Integer = 0 To dgvCOMP.Rows.Count - 1
                ' A row stays visible when the box is unchecked, when its kind cell holds Nothing
                ' or when the kind is non-empty text; only other rows are hidden.
                If chkDiffNomi.Checked = False Or dgvCOMP.Rows(i).Cells("clmUPD").Value Is Nothing Or dgvCOMP.Rows(i).Cells("clmUPD").Value <> "" Then
                    dgvCOMP.Rows(i).Visible = True
                Else
                    dgvCOMP.Rows(i).Visible = False
                End If


            Next

            ' The choice is saved through clsEnv so that Load restores it the next time the form
            ' opens.
            clsEnv.Fields.DiffNomi = chkDiffNomi.Checked
            clsEnv.serialize()

        Catch ex As Exception
            Call SystemError(rType & "." & mName, ex)

        End Try
    End Sub

    Private Sub stsBar_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles stsBar.Layout
        Try
            ' The progress bar takes the status bar width left after the two labels, minus a
            ' 30-pixel margin.
            stsProgress.Width = stsBar.Width - stsLabel1.Width - stsLabel2.Width - 30

        Catch ex As Exception
            ' Errors here are only logged (dsp False), so a layout event that fires again and
            ' again opens no dialog.
            Call SystemError(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, False)

        End Try
    End Sub
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception)
        SystemError(funcnm, ex, True)
    End Sub
    ''' <summary>
    ''' Writes the method name and exception to the trace log and shows a dialog only when dsp is
    ''' True; an exception raised while reporting is caught and dropped, so no exception leaves the
    ''' handler that called it.
    ''' </summary>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception, ByVal dsp As Boolean)
        Try
            WriteTraceLog(funcnm, ex)

            If dsp = True Then
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch e As Exception
        End Try
    End Sub

End Class
