' Main window of a web page change monitor that keeps a list of URLs in a grid, mirrored into
' parallel clsEnv.Fields arrays and written out with clsEnv.serialize after each edit. Saving
' fetches every page with GetWebPage, stores the newest bytes under Dat\Dt2 and moves the prior
' copy to Dat\Dt1, both at paths built by HttpToLocalPath. Periodic checking runs from tmrUpdCheck
' and compares live pages with the Dt2 copy through WebDifCheck, GetChkWebStr and GetDspText.
' Changes are signalled in the tray through tmrUpdNotice. Diff summaries of Dt1 against Dt2 come
' from the NonDiff component and are written as Shift-JIS text.
Imports System.Net
Imports System.Web
Imports System.Threading
Imports System.IO

Public Class frmMain

    ''' <summary>
    ''' Tick counter for the notification blink: even values show Icon0, odd values show Icon1 and
    ''' may beep. chkNoticeOff_Click resets it to 0 so the next notification starts from the normal
    ''' icon.
    ''' </summary>
    Private UpdIc As Integer = 0
    ''' <summary>
    ''' Normal tray icon built from image 0 of imgList by GetIcon; it stays Nothing if that
    ''' conversion fails.
    ''' </summary>
    Private Icon0 As System.Drawing.Icon = Nothing
    ''' <summary>
    ''' Alternate tray icon from image 1 of imgList, shown on odd ticks of tmrUpdNotice while a
    ''' change is being signalled.
    ''' </summary>
    Private Icon1 As System.Drawing.Icon = Nothing
    ''' <summary>
    ''' Root data folder (application folder plus "Dat"), created on load; the per-URL copies live
    ''' in its two subfolders.
    ''' </summary>
    Private DatPath As String = ""
    ''' <summary>
    ''' Folder for the previous copy of each page. btnWebSave_Click copies the Dt2 file here before
    ''' overwriting it, and mnuPopupDif1_Click uses it as the old side of a comparison.
    ''' </summary>
    Private DatPath1 As String = ""
    ''' <summary>
    ''' Folder for the most recently saved copy of each page; WebDifCheck compares fresh downloads
    ''' against the file here.
    ''' </summary>
    Private DatPath2 As String = ""
    ''' <summary>
    ''' Scratch folder under the application folder, used as the default directory of the diff
    ''' export save dialog.
    ''' </summary>
    Private TmpPath As String = ""
    ''' <summary>
    ''' Reference time in ticks for the countdown in tmrUpdCheck_Tick; a check runs once
    ''' UpdCheck_Interval seconds have passed since this value. It is reset at the end of each check
    ''' and when the interval is changed during a countdown.
    ''' </summary>
    Private BefTicks As Long
    ''' <summary>
    ''' True while periodic checking is on, also while a check has its timer stopped.
    ''' </summary>
    Private UpdChecking As Boolean = False
    ''' <summary>
    ''' Shared NonDiff instance, used both for character-set detection and conversion in BinToText
    ''' and for the line diff in the two summary export handlers.
    ''' </summary>
    Private objNonDiff As New NonDiffNet.NonDiffClass()

    '--------------------------------------------------------------------
    'フォームイベント
    '--------------------------------------------------------------------
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Frame 0 of a fresh stack trace is the running method, so the class and method names used
        ' in trace logs and error messages come from reflection rather than literals; the handlers
        ' below repeat this pattern.
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim intX, intY, intW, intH As Integer
        Dim wstat As FormWindowState
        Dim frmInf As clsFormInfo
        Dim fv As FileVersionInfo
        Dim cnt As Integer

        Try
            ' The form stays hidden while its size, grid and controls are restored, and the
            ' Finally block shows it again even if setup fails.
            Visible = False

            '----------------------------------
            '初期処理

            WriteTraceLog(cClassName & "-----START-----", Nothing)

            ' Making the application folder the current directory lets relative paths resolve
            ' there; clsEnv.initialize then loads the stored settings that everything below reads.
            Directory.SetCurrentDirectory(clsMain.AppPath)
            clsEnv.initialize()

            ' The window title carries the product version read from the running assembly's
            ' version resource.
            fv = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            Me.Text = clsMain.ProgTitle & " (Ver." & fv.ProductVersion & ")"

            '----------------------------------
            '画面情報取得
            frmInf = New clsFormInfo()
            ' clsFormInfo fills position, size and window state by reference from what
            ' frmMain_FormClosed last saved under this form's name.
            Call frmInf.ReadFromSize(Me.Name, intX, intY, intW, intH, wstat)
            Me.Left = intX
            Me.Top = intY
            Me.Width = intW
            Me.Height = intH
            WindowState = wstat

            ' Column widths are restored here and saved again in frmMain_FormClosed.
            dgvList.ReadColWidths()

            '----------------------------------
            '作業フォルダ作成
            TmpPath = clsMain.AppPath & "Tmp"
            ' Tmp, Dat, Dat\Dt1 and Dat\Dt2 must exist before any page is saved, because
            ' btnWebSave_Click only creates the per-URL subfolders below Dt1 and Dt2.
            If Not Directory.Exists(TmpPath) Then
                Directory.CreateDirectory(TmpPath)
            End If
            DatPath = clsMain.AppPath & "Dat"
            If Not Directory.Exists(DatPath) Then
                Directory.CreateDirectory(DatPath)
            End If
            '-
            DatPath1 = DatPath & "\Dt1"
            If Not Directory.Exists(DatPath1) Then
                Directory.CreateDirectory(DatPath1)
            End If
            DatPath2 = DatPath & "\Dt2"
            If Not Directory.Exists(DatPath2) Then
                Directory.CreateDirectory(DatPath2)
            End If

            '----------------------------------
            '初期値設定
            If clsEnv.Fields.UpdCheck_Env.Length < clsEnv.Fields.UpdCheck_Url.Length Then
                ' When fewer condition strings are stored than URLs, the condition array is
                ' resized to the URL count and every slot is set to the default, then saved. The
                ' default has seven tab-separated fields with only field 2 set to "1": conditions
                ' applied, title not compared, body compared from the first line to the end of the
                ' display text, as GetChkWebStr reads it.
                ReDim Preserve clsEnv.Fields.UpdCheck_Env(clsEnv.Fields.UpdCheck_Url.Length - 1)
                For cnt = 0 To clsEnv.Fields.UpdCheck_Env.Length - 1
                    clsEnv.Fields.UpdCheck_Env(cnt) = vbTab & vbTab & "1" & vbTab & vbTab & vbTab & vbTab
                Next
                clsEnv.serialize()
            End If

            '----------------------------------
            'データグリッド再作成
            dgvList.Rows.Clear()
            ' Rows are rebuilt from the parallel arrays, which share one index per URL; the status
            ' column always starts empty here.
            For cnt = 0 To clsEnv.Fields.UpdCheck_Url.Length - 1
                dgvList.Rows.Add()
                dgvList.Rows(cnt).Cells("clmUrl").Value = clsEnv.Fields.UpdCheck_Url(cnt)
                dgvList.Rows(cnt).Cells("clmTtl").Value = clsEnv.Fields.UpdCheck_Ttl(cnt)
                dgvList.Rows(cnt).Cells("clmDt1").Value = clsEnv.Fields.UpdCheck_Dt1(cnt)
                dgvList.Rows(cnt).Cells("clmDt2").Value = clsEnv.Fields.UpdCheck_Dt2(cnt)
                dgvList.Rows(cnt).Cells("clmSts").Value = ""
                dgvList.Rows(cnt).Cells("clmEnv").Value = clsEnv.Fields.UpdCheck_Env(cnt)
            Next cnt
            ' Sorting by URL raises dgvList_Sorted, which renumbers clmNo; the clsEnv arrays keep
            ' their stored order until a handler next copies the grid back into them.
            dgvList.Sort(dgvList.Columns("clmUrl"), System.ComponentModel.ListSortDirection.Ascending)

            '----------------------------------
            '通知方法
            chkNotice_Beep.Checked = clsEnv.Fields.Notice_Beep
            ' Each notification checkbox mirrors a stored flag; setting Checked to a different
            ' value raises its CheckedChanged handler, which writes the same value back and
            ' serializes.
            chkNotice_Icon.Checked = clsEnv.Fields.Notice_Icon
            chkNotice_Ball.Checked = clsEnv.Fields.Notice_Ball
            chkNotice_Auto.Checked = clsEnv.Fields.Notice_Auto

            '----------------------------------
            '更新チェック間隔
            txtUpdCheck_Interval.Text = clsEnv.Fields.UpdCheck_Interval

            '----------------------------------
            'アイコンセット
            Icon0 = GetIcon(0)
            Icon1 = GetIcon(1)

            ' The tray icon starts as Icon0 with the program title as its tooltip text; both icons
            ' are built once and kept in fields so the blink timer can swap them without
            ' rebuilding.
            nicMain.Text = clsMain.ProgTitle
            nicMain.Icon = Icon0

            '----------------------------------
            '遅延初期処理開始
            tmrInit.Enabled = True

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)

        Finally
            Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs once, from the timer that frmMain_Load enables as its last step, so the license
    ''' messages appear after the main window has been shown.
    ''' </summary>
    Private Sub tmrInit_Tick(sender As Object, e As EventArgs) Handles tmrInit.Tick
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Disabling the timer first makes this a one-shot handler.
            tmrInit.Enabled = False

            '----------------------------------
            '評価期間チェック
            If clsLicense.LicCheck() = False Then
                ' On a failed license check the user gets the license dialog, and the window
                ' closes unless the check passes after that dialog.
                WriteTraceLog(cClassName & "." & cMethodName & "-----ライセンスエラー-----", Nothing)
                MessageBox.Show("評価期間が終了しました(ライセンスエラー)    " & vbCrLf & vbCrLf & _
                                "ReadMe.txtを参照してください    ", _
                                clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                frmLicense.ShowDialog()
                If clsLicense.LicCheck() = False Then
                    Close()
                End If

            Else
                ' EvaWarning is consulted only when the check passed, to warn about an evaluation
                ' period close to its end.
                If clsLicense.EvaWarning = True Then
                    MessageBox.Show("まもなく評価期間が終了します    ", _
                                    clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            '----------------------------------
            'ライセンス処理済みの場合は登録を無効にする
            If clsLicense.LicAlready = True Then
                ' Once a license is registered the registration menu item is disabled;
                ' mnuLicense_Click does the same after its dialog.
                mnuLicense.Enabled = False
            End If

            '----------------------------------
            '初回更新チェックまでの猶予
            If chkNotice_Auto.Checked = True Then
                ' With automatic start on, tmrInit2 adds one more delay before btnUpdCheck_Click
                ' starts periodic checking.
                tmrInit2.Enabled = True
            End If

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub tmrInit2_Tick(sender As Object, e As EventArgs) Handles tmrInit2.Tick
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' One-shot: the timer is disabled, then the button handler is called with no sender,
            ' which toggles periodic checking on unless the user has already started it.
            tmrInit2.Enabled = False

            btnUpdCheck_Click(Nothing, Nothing)

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim frmInf As clsFormInfo

        Try
            '----------------------------------
            '終了処理
            dgvList.SaveColWidths()

            ' Window bounds are saved only when not minimized, because Left and Top of a minimized
            ' window do not describe its normal placement; frmMain_Load restores what is stored
            ' here.
            If WindowState <> FormWindowState.Minimized Then
                '----------------------------------
                '画面情報退避
                frmInf = New clsFormInfo()
                Call frmInf.SaveFromSize(Me.Name, Me.Left, Me.Top, Me.Width, Me.Height, WindowState)
            End If

            ' The tray icon is hidden and its Icon cleared before the process ends so it does not
            ' linger in the notification area.
            nicMain.Visible = False
            nicMain.Icon = Nothing

            ' End then stops the whole process at once, including any other open windows such as
            ' diff views.
            WriteTraceLog(cClassName & "-----E N D-----", Nothing)

            End

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Minimizing hides the window entirely, leaving only the tray icon; nicMain_MouseClick
            ' brings it back.
            If WindowState = FormWindowState.Minimized Then
                Visible = False
            End If

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub nicMain_MouseClick(sender As Object, e As MouseEventArgs) Handles nicMain.MouseClick
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' A left click toggles: a visible window is minimized (and then hidden by
            ' frmMain_Resize), a hidden one is shown and restored to normal size.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Visible = True Then
                    WindowState = FormWindowState.Minimized
                Else
                    Visible = True
                    WindowState = FormWindowState.Normal
                End If
            End If

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '--------------------------------------------------------------------
    'ユーザー定義関数
    '--------------------------------------------------------------------
    Private Function GetIcon(idx As Integer) As System.Drawing.Icon
        ' Copies image idx of imgList into a bitmap and wraps its icon handle; a clone is returned
        ' because the bitmap and the wrapper are disposed when the Using blocks end. Any failure,
        ' such as an index outside the image list, yields Nothing.
        Try
            Dim img = imgList.Images(idx)
            Using btm = New System.Drawing.Bitmap(img)
                Using ico = System.Drawing.Icon.FromHandle(btm.GetHicon)
                    Return DirectCast(ico.Clone(), System.Drawing.Icon)
                End Using
            End Using
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    '--------------------------------------------------------------------
    'フォーム内ボタンイベント
    '--------------------------------------------------------------------
    Private Sub btnAddUrl_Click(sender As Object, e As EventArgs) Handles btnAddUrl.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim cnt As Integer

        ' Empty input and a URL already in the grid (exact text comparison against clmUrl) are
        ' rejected with a message before anything changes.
        Try
            '----------------------------------
            '行追加
            If txtAddUrl.Text = "" Then
                MessageBox.Show("追加するURLを入力してください    ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            For cnt = 0 To dgvList.Rows.Count - 1
                If dgvList.Rows(cnt).Cells("clmUrl").Value = txtAddUrl.Text Then
                    MessageBox.Show("指定したURLは既に入力されています    ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next cnt

            ' The new row goes to the end of the grid and is numbered with the new row count, so
            ' the fifth row gets 5; title, dates and status start empty.
            dgvList.Rows.Add()
            dgvList.Rows(dgvList.Rows.Count - 1).Cells("clmNo").Value = dgvList.Rows.Count
            dgvList.Rows(dgvList.Rows.Count - 1).Cells("clmUrl").Value = txtAddUrl.Text
            dgvList.Rows(dgvList.Rows.Count - 1).Cells("clmTtl").Value = ""
            dgvList.Rows(dgvList.Rows.Count - 1).Cells("clmDt1").Value = ""
            dgvList.Rows(dgvList.Rows.Count - 1).Cells("clmDt2").Value = ""
            dgvList.Rows(dgvList.Rows.Count - 1).Cells("clmSts").Value = ""
            ' New rows get the same default condition string that frmMain_Load uses for padding.
            dgvList.Rows(dgvList.Rows.Count - 1).Cells("clmEnv").Value = vbTab & vbTab & "1" & vbTab & vbTab & vbTab & vbTab

            '----------------------------------
            'レジストリ書き込み
            ReDim clsEnv.Fields.UpdCheck_Url(dgvList.Rows.Count - 1)
            ' All six arrays are reallocated to the row count and refilled from the grid in
            ' display order, so after a sort the stored order follows the grid; serialize then
            ' writes them out.
            ReDim clsEnv.Fields.UpdCheck_Ttl(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Dt1(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Dt2(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Sts(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Env(dgvList.Rows.Count - 1)
            For cnt = 0 To dgvList.Rows.Count - 1
                clsEnv.Fields.UpdCheck_Url(cnt) = dgvList.Rows(cnt).Cells("clmUrl").Value
                clsEnv.Fields.UpdCheck_Ttl(cnt) = dgvList.Rows(cnt).Cells("clmTtl").Value
                clsEnv.Fields.UpdCheck_Dt1(cnt) = dgvList.Rows(cnt).Cells("clmDt1").Value
                clsEnv.Fields.UpdCheck_Dt2(cnt) = dgvList.Rows(cnt).Cells("clmDt2").Value
                clsEnv.Fields.UpdCheck_Sts(cnt) = dgvList.Rows(cnt).Cells("clmSts").Value
                clsEnv.Fields.UpdCheck_Env(cnt) = dgvList.Rows(cnt).Cells("clmEnv").Value
            Next
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub btnDelUrl_Click(sender As Object, e As EventArgs) Handles btnDelUrl.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim sarr() As Integer
        Dim sel As Integer
        Dim path1 As String
        Dim path2 As String
        Dim indx1 As Integer
        Dim indx2 As Integer
        Dim indx3 As Integer

        ' SelectedCells counts cells rather than rows, so any selected cell marks its row for
        ' deletion.
        Try
            '----------------------------------
            '確認
            If dgvList.SelectedCells.Count <= 0 Then
                MessageBox.Show("削除するURLを選択してください    ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            '----------------------------------
            '選択行削除
            ReDim sarr(-1)

            ' sarr starts as an empty array (upper bound -1) and grows by one per selected cell,
            ' collecting row indices with repeats.
            For sel = 0 To dgvList.SelectedCells.Count - 1
                ReDim Preserve sarr(UBound(sarr) + 1)
                sarr(UBound(sarr)) = dgvList.SelectedCells(sel).RowIndex
            Next sel

            ' Sorting and walking from the highest index down means RemoveAt never shifts a row
            ' still to be removed. Repeats end up adjacent, so a row is skipped when the next
            ' element holds the same index: cells in rows 2, 5 and 2 sort to [2, 2, 5] and are
            ' handled as 5, 2, then skipped.
            Array.Sort(sarr) '行方向の値をソート

            For indx1 = UBound(sarr) To 0 Step -1
                indx2 = sarr(indx1)
                '同一行の選択セルは一度だけ処理
                If indx1 < UBound(sarr) AndAlso sarr(indx1 + 1) = indx2 Then
                    Continue For
                End If
                '----------------------------------
                '取得ファイル
                path2 = HttpToLocalPath(dgvList.Rows(indx2).Cells("clmUrl").Value, DatPath2)
                ' Both stored copies of the page, newest in Dt2 and previous in Dt1, are deleted
                ' with the row, using the same path mapping that created them.
                If File.Exists(path2) Then
                    File.Delete(path2)
                End If
                path1 = HttpToLocalPath(dgvList.Rows(indx2).Cells("clmUrl").Value, DatPath1)
                If File.Exists(path1) Then
                    File.Delete(path1)
                End If

                dgvList.Rows.RemoveAt(indx2)
            Next indx1

            '----------------------------------
            '行再採番
            ReDim clsEnv.Fields.UpdCheck_Url(dgvList.Rows.Count - 1)
            ' The survivors are renumbered from 1 and the six arrays rebuilt from the grid, so
            ' clsEnv then holds exactly the remaining rows in display order.
            ReDim clsEnv.Fields.UpdCheck_Ttl(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Dt1(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Dt2(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Sts(dgvList.Rows.Count - 1)
            ReDim clsEnv.Fields.UpdCheck_Env(dgvList.Rows.Count - 1)
            For indx3 = 0 To dgvList.Rows.Count - 1
                dgvList.Rows(indx3).Cells("clmNo").Value = indx3 + 1
                '----------------------------------
                'レジストリ書き込み
                clsEnv.Fields.UpdCheck_Url(indx3) = dgvList.Rows(indx3).Cells("clmUrl").Value
                clsEnv.Fields.UpdCheck_Ttl(indx3) = dgvList.Rows(indx3).Cells("clmTtl").Value
                clsEnv.Fields.UpdCheck_Dt1(indx3) = dgvList.Rows(indx3).Cells("clmDt1").Value
                clsEnv.Fields.UpdCheck_Dt2(indx3) = dgvList.Rows(indx3).Cells("clmDt2").Value
                clsEnv.Fields.UpdCheck_Sts(indx3) = dgvList.Rows(indx3).Cells("clmSts").Value
                clsEnv.Fields.UpdCheck_Env(indx3) = dgvList.Rows(indx3).Cells("clmEnv").Value
            Next indx3
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub dgvList_Sorted(sender As Object, e As EventArgs) Handles dgvList.Sorted
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim cnt As Integer

        Try
            ' Keeps clmNo equal to the 1-based display position after any sort, including the one
            ' frmMain_Load performs.
            For cnt = 0 To dgvList.Rows.Count - 1
                dgvList.Rows(cnt).Cells("clmNo").Value = cnt + 1
            Next cnt

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub btnWebSave_Click(sender As Object, e As EventArgs) Handles btnWebSave.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim dttm As DateTime
        Dim dat3() As Byte
        Dim str3 As String
        Dim dir2 As String
        Dim dir1 As String
        Dim path2 As String
        Dim path1 As String
        Dim cnt As Integer

        ' Any running notification is stopped and every status cleared first, since the copies
        ' saved in this pass become the new baseline for later checks.
        Try
            '----------------------------------
            '通知停止処理
            chkNoticeOff_Click(Nothing, Nothing)

            '----------------------------------
            '現在日時取得
            dttm = Now

            '----------------------------------
            'WEBページ保存
            Dim sts As String
            ' One timestamp, taken just above, serves the whole run, so every page saved in this
            ' pass gets the same Dt2 date.
            Dim upd As Boolean
            Dim ttl As String
            upd = False

            For cnt = 0 To dgvList.Rows.Count - 1
                ' Progress is the share of rows already handled: row 3 of 8 gives 3 * 100 / 8 =
                ' 37.5, converted to an integer percentage.
                stsProgress.Value = cnt * 100 / dgvList.Rows.Count
                '----------------------------------
                'ファイルID設定
                path2 = HttpToLocalPath(dgvList.Rows(cnt).Cells("clmUrl").Value, DatPath2)
                ' The directories of both mapped paths are created up front; a mapped path can
                ' hold several folder levels taken from the URL's host and path.
                dir2 = Path.GetDirectoryName(path2)
                If (dir2 <> "") And Not System.IO.Directory.Exists(dir2) Then
                    Directory.CreateDirectory(dir2)
                End If

                path1 = HttpToLocalPath(dgvList.Rows(cnt).Cells("clmUrl").Value, DatPath1)
                dir1 = Path.GetDirectoryName(path1)
                If (dir1 <> "") And Not System.IO.Directory.Exists(dir1) Then
                    Directory.CreateDirectory(dir1)
                End If

                '----------------------------------
                'WEBデータ取得
                dat3 = GetWebPage(dgvList.Rows(cnt).Cells("clmUrl").Value)

                '----------------------------------
                'タイトル取得
                If dat3.Length > 0 Then
                    ' GetWebPage returns an empty array on any failure, so the title is refreshed
                    ' only when bytes arrived.
                    str3 = BinToText(dat3)
                    ttl = GetTtlText(str3)
                    dgvList.Rows(cnt).Cells("clmTtl").Value = ttl
                End If

                ' Passing "1" puts a non-empty value in field 0 of the condition string, which
                ' makes GetChkWebStr skip all filtering, so saving compares the full decoded page
                ' text rather than the row's configured part.
                sts = WebDifCheck(cnt, dat3, "1")

                '更新された
                If sts <> "" Then
                    ' A non-empty status means the page was added, changed, or (with WebErrDel on)
                    ' could not be fetched; an unchanged page keeps its files and dates.
                    upd = True

                    If sts <> "DEL" Then
                        '----------------------------------
                        '差分ファイルコピー
                        If File.Exists(path2) Then
                            ' The copy to Dt1 has to happen before path2 is overwritten below, or
                            ' the previous version is lost.
                            File.Copy(path2, path1, True)
                        End If

                        '----------------------------------
                        '-new
                        Dim writer As FileStream = Nothing
                        Dim binary As BinaryWriter = Nothing
                        Try
                            ' FileMode.Create replaces any existing Dt2 file with the downloaded
                            ' bytes exactly as received, before any decoding.
                            writer = New FileStream(path2, FileMode.Create, FileAccess.Write)
                            binary = New BinaryWriter(writer)
                            binary.Write(dat3)

                        Catch ex As Exception
                            Throw ex

                        Finally
                            If Not binary Is Nothing Then
                                binary.Close()
                            End If
                            If Not writer Is Nothing Then
                                writer.Close()
                            End If
                        End Try

                        ' Dates shift like the files: the old Dt2 date becomes the Dt1 date, and
                        ' Dt2 gets this run's timestamp in yyyy/MM/dd HH:mm:ss form.
                        dgvList.Rows(cnt).Cells("clmDt1").Value = dgvList.Rows(cnt).Cells("clmDt2").Value
                        dgvList.Rows(cnt).Cells("clmDt2").Value = dttm.ToString("yyyy/MM/dd HH:mm:ss")

                    Else 'DEL
                        '----------------------------------
                        '差分ファイルコピー
                        If File.Exists(path2) Then
                            ' For a page that could no longer be fetched, the latest copy moves
                            ' into Dt1 and is removed from Dt2, and the Dt2 date is cleared;
                            ' WebDifCheck then treats the row as having nothing saved.
                            File.Copy(path2, path1, True)
                        End If

                        '----------------------------------
                        '-取得ファイル削除
                        If File.Exists(path2) Then
                            File.Delete(path2)
                        End If

                        dgvList.Rows(cnt).Cells("clmDt1").Value = dgvList.Rows(cnt).Cells("clmDt2").Value
                        dgvList.Rows(cnt).Cells("clmDt2").Value = ""
                    End If
                End If

                dgvList.Rows(cnt).Cells("clmSts").Value = ""
                ' DoEvents keeps the window responsive between downloads, which also lets other
                ' handlers run in the middle of this loop.
                System.Windows.Forms.Application.DoEvents()
            Next cnt
            stsProgress.Value = 100

            ' The stored arrays are rewritten only when at least one page changed; otherwise the
            ' user is told nothing was updated.
            If upd = True Then
                For cnt = 0 To dgvList.Rows.Count - 1
                    clsEnv.Fields.UpdCheck_Url(cnt) = dgvList.Rows(cnt).Cells("clmUrl").Value
                    clsEnv.Fields.UpdCheck_Ttl(cnt) = dgvList.Rows(cnt).Cells("clmTtl").Value
                    clsEnv.Fields.UpdCheck_Dt1(cnt) = dgvList.Rows(cnt).Cells("clmDt1").Value
                    clsEnv.Fields.UpdCheck_Dt2(cnt) = dgvList.Rows(cnt).Cells("clmDt2").Value
                    clsEnv.Fields.UpdCheck_Sts(cnt) = dgvList.Rows(cnt).Cells("clmSts").Value
                    clsEnv.Fields.UpdCheck_Env(cnt) = dgvList.Rows(cnt).Cells("clmEnv").Value
                Next
                clsEnv.serialize()

            Else
                MessageBox.Show("更新されているWEBページはありませんでした    ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)

        Finally
            ' The progress bar is reset whatever the outcome.
            stsProgress.Value = 0
        End Try
    End Sub

    ''' <summary>
    ''' Toggles periodic checking. UpdChecking records whether checking is on, since the timer is
    ''' off while a check runs.
    ''' </summary>
    Private Sub btnUpdCheck_Click(sender As Object, e As EventArgs) Handles btnUpdCheck.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim cnt As Integer

        Try
            ' Starting clears every status, both in the grid and in the stored array, before the
            ' first check.
            If UpdChecking = False Then
                '----------------------------------
                '状態クリア
                For cnt = 0 To dgvList.Rows.Count - 1
                    dgvList.Rows(cnt).Cells("clmSts").Value = ""
                    clsEnv.Fields.UpdCheck_Sts(cnt) = ""
                Next
                clsEnv.serialize()

                '----------------------------------
                'タイマースタート
                btnUpdCheck.BackColor = Color.LightSkyBlue
                btnUpdCheck.Text = "前回WEBページ保存時からの更新チェック (停止)"
                stsLabel1.Text = "WEBページ更新チェック中..."

                ' BefTicks is backdated so the first check comes about five seconds after
                ' starting: with an interval of 300, BefTicks lies 295 seconds in the past and the
                ' countdown first shows 5. Intervals of 5 seconds or less get BefTicks = now, so
                ' the first check waits one full interval.
                If clsEnv.Fields.UpdCheck_Interval - 5 > 0 Then
                    BefTicks = Now.AddSeconds(-1 * (clsEnv.Fields.UpdCheck_Interval - 5)).Ticks
                Else
                    BefTicks = Now.Ticks
                End If
                UpdChecking = True
                ' Disabling and then enabling restarts the timer's own tick period from now.
                tmrUpdCheck.Enabled = False
                tmrUpdCheck.Enabled = True

            Else
                '----------------------------------
                'タイマーストップ
                btnUpdCheck.BackColor = btnWebSave.BackColor
                ' Stopping restores the button colour from btnWebSave, switches the timer off and,
                ' through chkNoticeOff_Click, ends any notification and clears statuses.
                btnUpdCheck.Text = "前回WEBページ保存時からの更新チェック (開始)"
                stsLabel1.Text = ""
                UpdChecking = False
                tmrUpdCheck.Enabled = False

                '----------------------------------
                '通知停止処理
                chkNoticeOff_Click(Nothing, Nothing)
            End If

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub tmrUpdCheck_Tick(sender As Object, e As EventArgs) Handles tmrUpdCheck.Tick
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim sec As Double

        Try
            ' Seconds left = interval minus seconds elapsed since BefTicks. The label rounds up by
            ' adding 0.999 and truncating, so 12.3 shows 13 and 12.0 shows 12. The handler returns
            ' until the countdown reaches zero, so the tick period only sets how often the label
            ' updates.
            sec = clsEnv.Fields.UpdCheck_Interval - (Now.Ticks - BefTicks) / TimeSpan.TicksPerSecond
            If sec > 0 Then
                stsLabel1.Text = "WEBページ更新チェック中...(" & Int(sec + 0.999) & ")"
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            Else
                stsLabel1.Text = "WEBページ更新チェック中...(0)"
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            'ignore
        End Try

        Dim dat3() As Byte
        Dim sts As String
        Dim cnt As Integer

        Try
            ' The timer stays off for the whole check, so a slow round of downloads cannot start
            ' an overlapping one.
            tmrUpdCheck.Enabled = False

            stsProgress.Value = 0
            For cnt = 0 To dgvList.Rows.Count - 1
                stsProgress.Value = cnt * 100 / dgvList.Rows.Count

                '----------------------------------
                'WEBデータ取得
                dat3 = GetWebPage(dgvList.Rows(cnt).Cells("clmUrl").Value)

                '----------------------------------
                '更新チェック
                sts = WebDifCheck(cnt, dat3, Nothing)

                '----------------------------------
                '更新通知ステータス
                If sts <> "" Then
                    ' Nothing as the condition argument makes WebDifCheck use the row's own
                    ' clmEnv. ADD, UPD or DEL is written to the row while files and dates stay
                    ' untouched, so the page keeps being reported until the next save.
                    dgvList.Rows(cnt).Cells("clmSts").Value = sts

                    ' Only the first detection starts the blink timer and shows the balloon (10
                    ' second timeout); later detections during blinking just set their row status.
                    If tmrUpdNotice.Enabled = False Then
                        tmrUpdNotice.Enabled = True
                        '----------------------------------
                        '通知方法(バルーン表示)
                        If clsEnv.Fields.Notice_Ball = True Then
                            nicMain.ShowBalloonTip(10000, clsMain.ProgTitle, "WEBページ更新!!", System.Windows.Forms.ToolTipIcon.Info)
                        End If
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
            Next cnt
            stsProgress.Value = 100

            '----------------------------------
            'レジストリ書き込み
            For cnt = 0 To dgvList.Rows.Count - 1
                ' Statuses are stored together with the rest of the row data after every check.
                clsEnv.Fields.UpdCheck_Url(cnt) = dgvList.Rows(cnt).Cells("clmUrl").Value
                clsEnv.Fields.UpdCheck_Ttl(cnt) = dgvList.Rows(cnt).Cells("clmTtl").Value
                clsEnv.Fields.UpdCheck_Dt1(cnt) = dgvList.Rows(cnt).Cells("clmDt1").Value
                clsEnv.Fields.UpdCheck_Dt2(cnt) = dgvList.Rows(cnt).Cells("clmDt2").Value
                clsEnv.Fields.UpdCheck_Sts(cnt) = dgvList.Rows(cnt).Cells("clmSts").Value
                clsEnv.Fields.UpdCheck_Env(cnt) = dgvList.Rows(cnt).Cells("clmEnv").Value
            Next
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)

        Finally
            stsProgress.Value = 0
            ' The next interval counts from the end of this check. The timer restarts even after
            ' an error, unless checking was stopped during the check.
            BefTicks = Now.Ticks
            tmrUpdCheck.Enabled = UpdChecking
        End Try
    End Sub

    ''' <summary>
    ''' Returns "ADD", "UPD", "DEL" or "" for row idx by comparing the downloaded bytes dat3 with
    ''' the saved Dt2 file, after both are decoded and reduced by GetChkWebStr using env, or the
    ''' row's clmEnv when env is Nothing or empty.
    ''' </summary>
    Private Function WebDifCheck(idx As Integer, dat3() As Byte, env As String) As String
        Dim path2 As String
        Dim dat2() As Byte
        Dim str3 As String
        Dim str2 As String
        Dim sts As String

        '----------------------------------
        'ファイルID設定
        path2 = HttpToLocalPath(dgvList.Rows(idx).Cells("clmUrl").Value, DatPath2)

        '----------------------------------
        '保存データ比較
        ReDim dat2(-1)
        ' The saved copy is read only when the row has a Dt2 date, so a page never saved counts as
        ' having no data even if a file exists at the mapped path.
        If dgvList.Rows(idx).Cells("clmDt2").Value <> "" Then
            If File.Exists(path2) Then
                Dim reader As System.IO.Stream = Nothing
                Dim binary As BinaryReader = Nothing
                Try
                    reader = File.Open(path2, FileMode.Open, FileAccess.Read)
                    binary = New BinaryReader(reader)
                    ' The whole file is read in one call, with the stream length as byte count; on
                    ' a read error the empty Catch leaves dat2 empty and the page is treated as
                    ' never saved.
                    dat2 = binary.ReadBytes(reader.Length)

                Catch ex As Exception

                Finally
                    If Not binary Is Nothing Then
                        binary.Close()
                    End If
                    If Not reader Is Nothing Then
                        reader.Close()
                    End If
                End Try
            End If
        End If

        '----------------------------------
        '不要な部分を取り除く
        str3 = BinToText(dat3)
        str2 = BinToText(dat2)
        If String.IsNullOrEmpty(env) Then
            env = dgvList.Rows(idx).Cells("clmEnv").Value
        End If
        GetChkWebStr(str2, str3, env)

        sts = ""
        ' Once the reduced texts differ, the status follows from which side has bytes: nothing
        ' saved but data downloaded gives ADD; saved data but an empty download gives DEL only
        ' with WebErrDel on; data on both sides gives UPD. Equal reduced texts give "", so changes
        ' outside the configured part of the page are ignored.
        If str3 <> str2 Then
            If dat2.Length <= 0 Then '保存なし
                If dat3.Length > 0 Then '新規取得
                    sts = "ADD" '追加
                End If
            Else '保存あり
                If dat3.Length <= 0 Then '取得なし
                    If clsEnv.Fields.WebErrDel Then
                        sts = "DEL" '削除
                    End If
                Else
                    sts = "UPD" '更新
                End If
            End If
        End If

        Return sts
    End Function

    ''' <summary>
    ''' Replaces strDt2 and strDt3 in place by the parts that are compared, driven by env split on
    ''' tabs. Six tabs are appended first so indexes 0 to 6 exist even for an empty env. A non-empty
    ''' field 0 leaves both strings untouched; otherwise each becomes its title (field 1 non-empty)
    ''' followed by a slice of its GetDspText text (field 2 non-empty), and with neither set both
    ''' become empty.
    ''' </summary>
    Public Sub GetChkWebStr(ByRef strDt2 As String, ByRef strDt3 As String, env As String)
        Dim spl2() As String
        Dim strTtl3, strTtl2, strBod3, strBod2 As String

        spl2 = Split(env & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)
        '除外条件
        If spl2(0) = "" Then '0:条件適用フラグ 1:更新チェック 2:表示チェック
            strTtl3 = "" : strTtl2 = "" : strBod3 = "" : strBod2 = ""

            If spl2(1) <> "" Then
                '----------------------------------
                'タイトル抽出
                strTtl3 = GetTtlText(strDt3) : strTtl2 = GetTtlText(strDt2)
            End If

            If spl2(2) <> "" Then
                '----------------------------------
                'データ設定
                Dim jEnd, lEnd, k, i As Integer
                Dim strDsp3, strDsp2 As String

                strDsp3 = GetDspText(strDt3) : strDsp2 = GetDspText(strDt2)

                '----------------------------------
                '開始位置
                i = 0 : k = 0
                'end=0の取得
                Dim j As Integer
                Dim l As Integer = 0
                j = 0
                lEnd = strDsp3.Length : jEnd = strDsp2.Length

                ' Field 3 selects the start rule and field 4 its key: "1" starts at the first
                ' occurrence of the key (the key is kept), "2" starts just after it, anything else
                ' reads field 4 as a line number. i and k keep the position after the start key so
                ' the end key is searched only beyond it. A key that is not found puts the start
                ' at the end of the text, giving an empty slice.
                If spl2(3) = "1" Then
                    l = MyIndexOf(strDsp3, spl2(4), 0, 1, False) : i = l
                    j = MyIndexOf(strDsp2, spl2(4), 0, 1, False) : k = j
                    If l > 0 And l < strDsp3.Length Then
                        l = l - spl2(4).Length
                    End If
                    If j > 0 And j < strDsp2.Length Then
                        j = j - spl2(4).Length
                    End If

                ElseIf spl2(3) = "2" Then
                    l = MyIndexOf(strDsp3, spl2(4), 0, 1, False) : i = l
                    j = MyIndexOf(strDsp2, spl2(4), 0, 1, False) : k = j

                Else
                    Dim num As Integer
                    ' Line mode: line N starts after N - 1 CRLFs, so N = 3 starts after the second
                    ' line break; blank or non-numeric text gives Val 0, clamped to skipping none.
                    ' GetDspText ends lines with CRLF, so this counts display lines.
                    num = CInt(Val(spl2(4)) - 1)
                    If num < 0 Then
                        num = 0
                    End If
                    l = MyIndexOf(strDsp3, vbCrLf, 0, num, False)
                    j = MyIndexOf(strDsp2, vbCrLf, 0, num, False)
                End If

                '終了位置
                If spl2(5) = "1" Then
                    ' Field 5 selects the end rule and field 6 its key: "1" ends just after the
                    ' key (kept), "2" ends just before it, anything else reads field 6 as the last
                    ' line kept, counted from the top of the text. A missing end key runs to the
                    ' end of the text.
                    lEnd = MyIndexOf(strDsp3, spl2(6), i, 1, True)
                    jEnd = MyIndexOf(strDsp2, spl2(6), k, 1, True)
                ElseIf spl2(5) = "2" Then
                    lEnd = MyIndexOf(strDsp3, spl2(6), i, 1, True)
                    jEnd = MyIndexOf(strDsp2, spl2(6), k, 1, True)
                    If lEnd > 0 And lEnd < strDsp3.Length Then
                        lEnd = lEnd - spl2(6).Length
                    End If
                    If jEnd > 0 And jEnd < strDsp2.Length Then
                        jEnd = jEnd - spl2(6).Length
                    End If
                Else
                    Dim num As Integer
                    num = CInt(Val(spl2(6)))
                    If num <= 0 Then
                        ' A blank or zero line count becomes 99999999, which MyIndexOf cannot
                        ' find, so the end is the text length. With the default condition string
                        ' fields 3 to 6 are empty: the start skips 0 line breaks and the end
                        ' reaches the end, so the whole display text is compared.
                        num = 99999999
                    End If
                    lEnd = MyIndexOf(strDsp3, vbCrLf, 0, num, True)
                    jEnd = MyIndexOf(strDsp2, vbCrLf, 0, num, True)
                End If
                ' A slice is taken only when the end lies after the start; an end line number
                ' below the start line, for example, leaves that side empty.
                If (lEnd - l) > 0 Then
                    strBod3 = strDsp3.Substring(l, lEnd - l)
                End If
                If (jEnd - j) > 0 Then
                    strBod2 = strDsp2.Substring(j, jEnd - j)
                End If
            End If

            ' The title comes first, so a change of title alone also makes the two strings differ.
            strDt3 = strTtl3 + strBod3
            strDt2 = strTtl2 + strBod2
        End If
    End Sub

    ''' <summary>
    ''' Returns the position just after the intNum-th occurrence of strKey at or after intSta, or
    ''' the text length when fewer occurrences exist. For "a" &amp; vbCrLf &amp; "b" &amp; vbCrLf
    ''' &amp; "c" (length 7) with key vbCrLf, intNum 1 gives 3, 2 gives 6 and 5 gives 7. intNum 0
    ''' returns intSta. An empty key returns intSta, or the length when blnLast is set.
    ''' </summary>
    Private Function MyIndexOf(strTmp As String, strKey As String, intSta As Integer, intNum As Integer, blnLast As Boolean) As Integer
        Dim index As Integer
        index = intSta
        If strKey <> "" Then
            For i = 1 To intNum
                index = strTmp.IndexOf(strKey, index)
                If index < 0 Then
                    Exit For
                End If
                index = index + strKey.Length
            Next
            If index < 0 Then
                index = strTmp.Length
            End If

        Else
            If blnLast = True Then
                index = strTmp.Length
            End If
        End If
        Return index
    End Function

    '通知方法(アイコン点滅)
    Private Sub tmrUpdNotice_Tick(sender As Object, e As EventArgs) Handles tmrUpdNotice.Tick
        ' Even ticks show the normal icon, odd ticks the alternate one plus a beep, so with both
        ' options on the icon blinks and beeps every other tick; with blinking off the icon is not
        ' touched.
        If UpdIc Mod 2 = 0 Then
            If clsEnv.Fields.Notice_Icon = True Then
                nicMain.Icon = Icon0
            End If
        Else
            If clsEnv.Fields.Notice_Icon = True Then
                nicMain.Icon = Icon1
            End If
            '----------------------------------
            '通知方法(ブザー)
            If clsEnv.Fields.Notice_Beep = True Then
                Call Beep()
            End If
        End If

        UpdIc += 1
    End Sub

    Private Sub chkNoticeOff_Click(sender As Object, e As EventArgs) Handles chkNoticeOff.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim cnt As Integer

        Try
            '----------------------------------
            '通知表示終了
            tmrUpdNotice.Enabled = False

            ' Ends a notification: the blink timer is already stopped, the normal icon is put back
            ' and the tick counter reset so the next notification starts on an even tick.
            nicMain.Icon = Icon0
            nicMain.Visible = False
            nicMain.Visible = True
            UpdIc = 0

            '----------------------------------
            '状態クリア
            For cnt = 0 To dgvList.Rows.Count - 1
                ' Every status is cleared in the grid and in the stored array and then saved, so a
                ' status seen afterwards comes from a new detection.
                dgvList.Rows(cnt).Cells("clmSts").Value = ""
                clsEnv.Fields.UpdCheck_Sts(cnt) = ""
            Next
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '--------------------------------------------------------------------
    'WEB取得メソッド
    '--------------------------------------------------------------------
    Public Function GetWebPage(ByVal url As String) As Byte()
        ' Downloads url and returns its bytes, or an empty array on any failure such as an invalid
        ' URI, a network error, a timeout or an HTTP error status; callers treat the empty array
        ' as no data.
        Dim myStm As System.IO.Stream = Nothing
        Dim webRes As System.Net.WebResponse = Nothing

        Try
            Dim myUri As New Uri(url)
            Dim myRes(-1) As Byte
            ' file: URLs go through FileWebRequest, so local files can be monitored like web
            ' pages; every other scheme is cast to HttpWebRequest.
            If myUri.Scheme = "file" Then
                Dim myReq As System.Net.FileWebRequest = WebRequest.Create(url)
                webRes = myReq.GetResponse()

            Else
                Dim myReq As System.Net.HttpWebRequest = WebRequest.Create(url)
                ' Gzip responses are decompressed automatically and Japanese is requested as the
                ' preferred language. WebTimeout is held in seconds, so 30 becomes 30000 ms; a
                ' non-empty ProxyServer routes the request through that proxy.
                myReq.AutomaticDecompression = System.Net.DecompressionMethods.GZip
                myReq.Headers.Add("Accept-Language", "ja")
                myReq.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 5.1; GTB6; .NET CLR 1.1.4322; .NET CLR 2.0.50727)"
                myReq.Timeout = clsEnv.Fields.WebTimeout * 1000
                If clsEnv.Fields.ProxyServer <> "" Then
                    myReq.Proxy = New WebProxy(clsEnv.Fields.ProxyServer)
                End If
                webRes = myReq.GetResponse()
            End If

            myStm = webRes.GetResponseStream()
            Dim readOffset As Integer = 0
            Dim readByte As Integer
            Do
                ' Reads in 102400-byte chunks and grows myRes by exactly the bytes read. A short
                ' chunk is trimmed first because CopyTo copies the whole source array, which would
                ' not fit at the end of myRes: 150000 bytes arrive as a full chunk, then 47600
                ' bytes trimmed to that length.
                Dim readBuff(102400 - 1) As Byte
                readByte = myStm.Read(readBuff, 0, readBuff.Length)
                If readByte > 0 Then
                    ReDim Preserve myRes(readOffset + readByte - 1)
                    If (readByte <> readBuff.Length) Then
                        ReDim Preserve readBuff(readByte - 1)
                    End If
                    readBuff.CopyTo(myRes, readOffset)
                    readOffset += readByte
                End If
            Loop While (readByte > 0)
            Return myRes

        Catch ex As Exception
            Return {}
        Finally
            'ストリームを閉じる
            If myStm IsNot Nothing Then
                myStm.Close()
                myStm = Nothing
            End If
            If webRes IsNot Nothing Then
                webRes.Close()
                webRes = Nothing
            End If
            ' Every attempt, successful or not, ends with a 100 ms pause, which spaces out
            ' requests when rows are fetched in a loop.
            System.Threading.Thread.Sleep(100)
        End Try
    End Function

    ''' <summary>
    ''' Maps a URL to a file path under savDir; Dt1 and Dt2 use the same mapping, so one URL has
    ''' matching files in both. The query is made file-safe, the scheme and any leading slashes or
    ''' drive prefix removed, percent-escapes decoded and slashes turned into backslashes.
    ''' </summary>
    Private Function HttpToLocalPath(url As String, savDir As String) As String
        Dim tmp As String
        Dim wstr, lstr As String
        tmp = url

        Dim pUrl As New Uri(tmp)
        wstr = pUrl.Query : lstr = QueryToLocal(wstr)
        If wstr <> lstr Then
            tmp = Replace(tmp, wstr, lstr)
        End If

        tmp = SchemaToLocal(tmp)
        tmp = HttpUtility.UrlDecode(tmp)
        tmp = Replace(tmp, "/", "\")
        tmp = Replace(tmp, "\\", "\")

        If tmp.Substring(tmp.Length - 1, 1) = "\" Then
            tmp = tmp & ".html"

        Else
            '最後に".が無 or "/"の後にある
            If (tmp.LastIndexOf(".") < tmp.LastIndexOf("\")) Then
                tmp = tmp & "\" & ".html"
            End If
        End If

        tmp = savDir & "\" & tmp

        Return tmp
    End Function

    ''' <summary>
    ''' Makes a query usable in a file name by turning ? : / \ &amp; &lt; &gt; " and | into
    ''' underscores. A result longer than 32 characters is cut to 32 and followed by "...", so a
    ''' 40-character query becomes 35 characters and long queries sharing their first 32 characters
    ''' map to one file. Nothing or "" is returned unchanged.
    ''' </summary>
    Private Function QueryToLocal(query As String) As String
        If query IsNot Nothing AndAlso query <> "" Then
            query = Replace(query, "?", "_")
            query = Replace(query, ":", "_")
            query = Replace(query, "/", "_")
            query = Replace(query, "\", "_")
            query = Replace(query, "&", "_")
            query = Replace(query, "<", "_")
            query = Replace(query, ">", "_")
            query = Replace(query, """", "_")
            query = Replace(query, "|", "_")
            If query.Length > 32 Then
                query = query.Substring(0, 32) & "..."
            End If
        End If
        Return query
    End Function

    Private Function SchemaToLocal(url As String) As String
        If url IsNot Nothing AndAlso url <> "" Then
            If url.ToLower.IndexOf("http://") = 0 Then
                url = url.Substring("http://".Length)
            ElseIf url.ToLower.IndexOf("file://") = 0 Then
                url = url.Substring("file://".Length)
            ElseIf url.ToLower.IndexOf("https://") = 0 Then
                url = url.Substring("https://".Length)
            End If
            While (url.Substring(0, 1) = "/") Or (url.Substring(0, 1) = "\")
                url = url.Substring(1)
            End While
            If url.Substring(1, 1) = ":" Then
                url = url.Substring(2)
            End If
            While (url.Substring(0, 1) = "/") Or (url.Substring(0, 1) = "\")
                url = url.Substring(1)
            End While
        End If
        Return url
    End Function

    '--------------------------------------------------------------------
    '差分出力
    '--------------------------------------------------------------------
    '-WEBページ差分(要約)出力フォーマット設定
    Private Sub btnDifFmt_Click(sender As Object, e As EventArgs) Handles btnDifFmt.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Shows frmDifFmt modally; the two export handlers below read the DifFmt_ settings.
            frmDifFmt.ShowDialog()

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '-WEBページ差分(要約)出力
    Private Sub btnWriteDifSel_Click(sender As Object, e As EventArgs) Handles btnWriteDifSel.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim i, j, m, n, cnt, num As Integer
        Dim path1, path2 As String
        Dim str3, str1, str2 As String
        Dim dif(,) As String
        Dim wdif(,) As String
        Dim sarr() As Integer
        Dim dspinf As String
        Dim dsptxt As String
        Dim env As Boolean
        Dim tmp As String
        Dim chk As Boolean

        Try
            str3 = ""

            '----------------------------------
            '範囲内の行を抽出
            ReDim sarr(-1)
            ' Each grid row with at least one selected cell is taken once, in display order; Exit
            ' For stops scanning that row's columns at the first selected cell.
            For i = 0 To dgvList.Rows.Count - 1
                For j = 0 To dgvList.Columns.Count - 1
                    If dgvList.Rows(i).Cells(j).Selected = True Then
                        ReDim Preserve sarr(UBound(sarr) + 1)
                        sarr(UBound(sarr)) = i
                        Exit For
                    End If
                Next
            Next

            For m = 0 To UBound(sarr)
                cnt = sarr(m)
                ' Progress is computed over the selected rows, not the whole grid.
                stsProgress.Value = m * 100 / (UBound(sarr) + 1)

                '----------------------------------
                '保存データ取得
                path1 = HttpToLocalPath(dgvList.Rows(cnt).Cells("clmUrl").Value, DatPath1)
                ' The previous copy (Dt1) and the latest copy (Dt2) are read as decoded text;
                ' TextRead returns "" for a missing file.
                path2 = HttpToLocalPath(dgvList.Rows(cnt).Cells("clmUrl").Value, DatPath2)
                str1 = TextRead(path1)
                str2 = TextRead(path2)
                '-除外条件設定
                chk = False
                ' chk records whether the latest copy was empty before filtering: a row with no
                ' saved copy produces no output, while a row whose filtered text happens to be
                ' empty is still compared.
                If str2 = "" Then
                    chk = True
                End If
                ' The same per-row conditions as the periodic check reduce both texts, so the
                ' summary covers only the monitored part of the page.
                GetChkWebStr(str1, str2, dgvList.Rows(cnt).Cells("clmEnv").Value)
                If chk = False Then
                    '----------------------------------
                    '差分抽出 - 差分検出数が変わる所までを出力
                    dspinf = ""
                    dsptxt = ""
                    env = True

                    '-小さい方から差分(要約)行数取得(最大10行)
                    dif = objNonDiff.NonDiff(str1, str2, env, 10, 1, 1, "file0", "file1")
                    ' The code reads the NonDiff result with the column as first index and the row
                    ' as second, rows starting at 1; DiffCnt counts rows with a non-empty column
                    ' 0.
                    num = DiffCnt(dif)

                    '-差分(要約)行数を減らして同一個所に至った時の行数調査(最小1行)
                    For i = 9 To 1 Step -1
                        ' The count argument, first 10, is lowered from 9 to 1, keeping the result
                        ' with the smallest DiffCnt and stopping as soon as the count rises:
                        ' counts 6, 6, 4, 5 for 10, 9, 8, 7 keep the result for 8.
                        wdif = objNonDiff.NonDiff(str1, str2, env, i, 1, 1, "file0", "file1")
                        n = DiffCnt(wdif)
                        If num > n Then
                            dif = wdif
                            num = n
                        ElseIf num < n Then
                            Exit For
                        End If
                    Next

                    '-同一個所に至った時の(要約)差分出力
                    For i = 1 To UBound(dif, 2)
                        ' Column 4 texts go into dspinf, each followed by a space, until its
                        ' length reaches DifFmt_Length1; text past the limit is cut off and
                        ' carried as tmp. Once dspinf is full, each entry with a non-empty column
                        ' 0 adds its text, or the carried tail, to dsptxt. With Length1 = 8, "abc"
                        ' then "defgh" give dspinf "abc defg" and carry "h " into dsptxt when the
                        ' second entry's column 0 is set.
                        If dif(4, i) <> "" Then
                            '(要約)行数 > 差分情報設定文字列長
                            If dspinf.Length < clsEnv.Fields.DifFmt_Length1 Then
                                dspinf = dspinf & dif(4, i) & " " '差分情報設定
                            End If
                            '最終行
                            tmp = ""
                            '(要約)行数 > 差分情報設定文字列長
                            If dspinf.Length > clsEnv.Fields.DifFmt_Length1 Then
                                tmp = dspinf.Substring(clsEnv.Fields.DifFmt_Length1)
                                dspinf = dspinf.Substring(0, clsEnv.Fields.DifFmt_Length1)
                            End If
                            '差分種別="="以外で表示終了
                            If (dspinf.Length >= clsEnv.Fields.DifFmt_Length1) AndAlso (dif(0, i) <> "") Then
                                If tmp <> "" Then
                                    dsptxt = dsptxt & tmp & " "
                                Else
                                    dsptxt = dsptxt & dif(4, i) & " "
                                End If
                            End If
                        End If
                    Next

                    '-最大表示文字列数チェック
                    If dspinf.Length > clsEnv.Fields.DifFmt_Length1 Then
                        ' dspinf is limited to DifFmt_Length1 and dsptxt to DifFmt_Length2
                        ' characters; after trimming, "..." marks any non-empty part, so filled-in
                        ' values may run three characters past those limits.
                        dspinf = dspinf.Substring(0, clsEnv.Fields.DifFmt_Length1)
                    End If
                    If dsptxt.Length > clsEnv.Fields.DifFmt_Length2 Then
                        dsptxt = dsptxt.Substring(0, clsEnv.Fields.DifFmt_Length2)
                    End If

                    '-WhiteSpaceカット
                    dspinf = dspinf.Trim
                    dsptxt = dsptxt.Trim
                    '-...追加
                    If dspinf <> "" Then
                        dspinf = dspinf & "..."
                    End If
                    If dsptxt <> "" Then
                        dsptxt = dsptxt & "..."
                    End If

                    '----------------------------------
                    '出力文字列生成
                    str3 = str3 & clsEnv.Fields.DifFmt_UrlInfo
                    ' Each row appends one copy of the DifFmt_UrlInfo template with %URL%, %TTL%,
                    ' %INF%, %DIF% and %DTM% filled in, followed by a line break.
                    str3 = str3.Replace("%URL%", CStr(dgvList.Rows(cnt).Cells("clmUrl").Value))
                    str3 = str3.Replace("%TTL%", CStr(dgvList.Rows(cnt).Cells("clmTtl").Value))
                    str3 = str3.Replace("%INF%", dspinf)
                    str3 = str3.Replace("%DIF%", dsptxt)
                    str3 = str3.Replace("%DTM%", Now.ToString("yyyy/MM/dd HH:mm:ss"))
                    str3 = str3 & vbCrLf
                End If

                System.Windows.Forms.Application.DoEvents()
            Next m
            stsProgress.Value = 100

            ' A file is requested only when some row produced output; otherwise a message says
            ' there was nothing to write.
            If str3 <> "" Then
                '----------------------------------
                '保存先選択
                Try
                    ' The dialog starts at the last output file when one is remembered, else in
                    ' the Tmp folder; a stored path that the Path methods reject is ignored by the
                    ' inner Catch.
                    If clsEnv.Fields.DifOut_Path <> "" Then
                        dlgSaveFile.InitialDirectory = IO.Path.GetDirectoryName(clsEnv.Fields.DifOut_Path)
                        dlgSaveFile.FileName = clsEnv.Fields.DifOut_Path
                        dlgSaveFile.DefaultExt = IO.Path.GetExtension(clsEnv.Fields.DifOut_Path)

                    Else
                        dlgSaveFile.InitialDirectory = TmpPath
                        dlgSaveFile.FileName = ""
                        dlgSaveFile.DefaultExt = ""
                    End If

                Catch cse As Exception
                    ' ignore
                End Try

                dlgSaveFile.Filter = "すべてのファイル(*.*)|*.*"
                If dlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Else
                    Exit Sub
                End If

                Dim fstrm As System.IO.StreamWriter = Nothing
                Try
                    ' The file is overwritten (append False) in Shift-JIS, with the DifFmt_Header
                    ' line before the rows and the DifFmt_Footer line after them.
                    fstrm = New System.IO.StreamWriter(dlgSaveFile.FileName, False, System.Text.Encoding.GetEncoding("SHIFT-JIS"))
                    '-ファイルヘッダ
                    str3 = clsEnv.Fields.DifFmt_Header & vbCrLf & str3 & clsEnv.Fields.DifFmt_Footer & vbCrLf
                    fstrm.Write(str3)

                Catch cse As Exception
                    Throw

                Finally
                    If Not fstrm Is Nothing Then
                        fstrm.Close()
                    End If
                End Try

                '-差分出力パスをレジストリに書き込み
                clsEnv.Fields.DifOut_Path = dlgSaveFile.FileName
                ' The chosen path is remembered only after a successful write, because a write
                ' error is rethrown to the outer handler before this point.
                clsEnv.serialize()

            Else
                MessageBox.Show("出力データはありませんでした    ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)

        Finally
            stsProgress.Value = 0
        End Try
    End Sub

    '-WEBページ差分(要約)出力
    Private Sub btnWriteDifAll_Click(sender As Object, e As EventArgs) Handles btnWriteDifAll.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim i, j As Integer
        Dim path1, path2 As String
        Dim str3, str1, str2 As String
        Dim dif(,) As String
        Dim dspinf As String
        Dim dsptxt As String
        Dim env As Boolean
        Dim tmp As String
        Dim chk As Boolean

        Try
            str3 = ""
            ' Every grid row is exported, in display order; progress counts rows of the whole
            ' grid.
            For i = 0 To dgvList.Rows.Count - 1
                stsProgress.Value = i * 100 / dgvList.Rows.Count

                '----------------------------------
                '保存データ取得
                path1 = HttpToLocalPath(dgvList.Rows(i).Cells("clmUrl").Value, DatPath1)
                path2 = HttpToLocalPath(dgvList.Rows(i).Cells("clmUrl").Value, DatPath2)
                str1 = TextRead(path1)
                str2 = TextRead(path2)
                '-除外条件設定
                chk = False
                ' As in the selection export, a row whose latest saved copy is empty is skipped
                ' before filtering.
                If str2 = "" Then
                    chk = True
                End If
                GetChkWebStr(str1, str2, dgvList.Rows(i).Cells("clmEnv").Value)
                If chk = False Then
                    '----------------------------------
                    '差分抽出 - 差分検出数が変わる所までを出力
                    dspinf = ""
                    dsptxt = ""
                    ' Unlike btnWriteDifSel_Click, NonDiff runs once with env False and the count
                    ' argument fixed at 5, with no search over smaller counts.
                    env = False

                    '-直近から差分(要約)行数調査(最大5行)
                    dif = objNonDiff.NonDiff(str1, str2, env, 5, 1, 1, "file0", "file1")
                    '-同一個所に至った時の(要約)差分出力
                    For j = 1 To UBound(dif, 2)
                        ' The dspinf and dsptxt rules match btnWriteDifSel_Click, applied to this
                        ' single diff result.
                        If dif(4, j) <> "" Then
                            '(要約)行数 > 差分情報設定文字列長
                            If dspinf.Length < clsEnv.Fields.DifFmt_Length1 Then
                                dspinf = dspinf & dif(4, j) & " " '差分情報設定
                            End If
                            '最終行
                            tmp = ""
                            '(要約)行数 > 差分情報設定文字列長
                            If dspinf.Length > clsEnv.Fields.DifFmt_Length1 Then
                                tmp = dspinf.Substring(clsEnv.Fields.DifFmt_Length1)
                                dspinf = dspinf.Substring(0, clsEnv.Fields.DifFmt_Length1)
                            End If
                            '差分種別="="以外で表示終了
                            If (dspinf.Length >= clsEnv.Fields.DifFmt_Length1) AndAlso (dif(0, j) <> "") Then
                                If tmp <> "" Then
                                    dsptxt = dsptxt & tmp & " "
                                Else
                                    dsptxt = dsptxt & dif(4, j) & " "
                                End If
                            End If
                        End If
                    Next

                    '-最大表示文字列数チェック
                    If dspinf.Length > clsEnv.Fields.DifFmt_Length1 Then
                        dspinf = dspinf.Substring(0, clsEnv.Fields.DifFmt_Length1)
                    End If
                    If dsptxt.Length > clsEnv.Fields.DifFmt_Length2 Then
                        dsptxt = dsptxt.Substring(0, clsEnv.Fields.DifFmt_Length2)
                    End If

                    '-WhiteSpaceカット
                    dspinf = dspinf.Trim
                    dsptxt = dsptxt.Trim
                    '-...追加
                    If dspinf <> "" Then
                        dspinf = dspinf & "..."
                    End If
                    If dsptxt <> "" Then
                        dsptxt = dsptxt & "..."
                    End If

                    '----------------------------------
                    '出力文字列生成
                    str3 = str3 & clsEnv.Fields.DifFmt_UrlInfo
                    str3 = str3.Replace("%URL%", CStr(dgvList.Rows(i).Cells("clmUrl").Value))
                    str3 = str3.Replace("%TTL%", CStr(dgvList.Rows(i).Cells("clmTtl").Value))
                    str3 = str3.Replace("%INF%", dspinf)
                    str3 = str3.Replace("%DIF%", dsptxt)
                    str3 = str3.Replace("%DTM%", Now.ToString("yyyy/MM/dd HH:mm:ss"))
                    str3 = str3 & vbCrLf
                End If

                System.Windows.Forms.Application.DoEvents()
            Next i
            stsProgress.Value = 100

            If str3 <> "" Then
                '----------------------------------
                '保存先選択
                Try
                    ' DefaultExt is not set in this export, so it keeps whatever the dialog held
                    ' from its last use.
                    If clsEnv.Fields.DifOut_Path <> "" Then
                        dlgSaveFile.InitialDirectory = IO.Path.GetDirectoryName(clsEnv.Fields.DifOut_Path)
                        dlgSaveFile.FileName = clsEnv.Fields.DifOut_Path

                    Else
                        dlgSaveFile.InitialDirectory = TmpPath
                        dlgSaveFile.FileName = ""
                    End If

                Catch cse As Exception
                    ' ignore
                End Try

                dlgSaveFile.Filter = "すべてのファイル(*.*)|*.*"
                If dlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Else
                    Exit Sub
                End If

                Dim fstrm As System.IO.StreamWriter = Nothing
                Try
                    fstrm = New System.IO.StreamWriter(dlgSaveFile.FileName, False, System.Text.Encoding.GetEncoding("SHIFT-JIS"))
                    '-ファイルヘッダ
                    str3 = clsEnv.Fields.DifFmt_Header & vbCrLf & str3 & clsEnv.Fields.DifFmt_Footer & vbCrLf
                    fstrm.Write(str3)

                Catch cse As Exception
                    Throw

                Finally
                    If Not fstrm Is Nothing Then
                        fstrm.Close()
                    End If
                End Try

                '-差分出力パスをレジストリに書き込み
                clsEnv.Fields.DifOut_Path = dlgSaveFile.FileName
                ' Remembers the output path only after the file was written.
                clsEnv.serialize()

            Else
                MessageBox.Show("出力データはありませんでした    ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)

        Finally
            stsProgress.Value = 0
        End Try
    End Sub

    '-差分(要約)行数取得
    Public Function DiffCnt(diff(,) As String) As Integer
        ' Counts rows 1 up to the upper bound of the second dimension whose column 0 is non-empty;
        ' row 0 is never counted. btnWriteDifSel_Click uses the count to choose among NonDiff
        ' results.
        Dim i, cnt As Integer

        cnt = 0
        For i = 1 To UBound(diff, 2)
            If diff(0, i) <> "" Then
                cnt = cnt + 1
            End If
        Next

        Return cnt
    End Function

    '■WEBデータ生成(BIN→TEXT)
    Public Function TextRead(fpath As String) As String
        ' A missing file reads as "", which the export handlers treat as no saved copy; other read
        ' errors are rethrown to the caller's handler.
        If Not File.Exists(fpath) Then
            Return ""
        End If

        Dim reader As System.IO.Stream = Nothing
        Dim binary As BinaryReader = Nothing
        Try
            Dim bytCode(-1) As Byte

            reader = File.Open(fpath, FileMode.Open, FileAccess.Read)
            binary = New BinaryReader(reader)
            ' The whole file is read at once (its length as byte count) and decoded the same way
            ' as downloaded pages, so saved and fresh copies compare on equal terms.
            bytCode = binary.ReadBytes(reader.Length)

            Return BinToText(bytCode)

        Catch ex As Exception
            Throw ex

        Finally
            If Not binary Is Nothing Then
                binary.Close()
            End If
            If Not reader Is Nothing Then
                reader.Close()
            End If
        End Try
    End Function

    '■WEBデータ生成(BIN→TEXT)
    Public Function BinToText(bytCode() As Byte) As String
        Try
            Dim strcode As String
            ' The NonDiff component names the encoding from the bytes, and each name selects the
            ' matching converter to a .NET string; "BIN" and any unrecognised name fall back to
            ' the Shift-JIS converter.
            strcode = objNonDiff.GetCodeName(bytCode, True)

            Select Case strcode
                Case "SJIS"
                    Return objNonDiff.SJIS_To_VbUnicode(bytCode)
                Case "JIS"
                    Return objNonDiff.JIS_To_VbUnicode(bytCode)
                Case "EUC"
                    Return objNonDiff.EUC_To_VbUnicode(bytCode)
                Case "UNICODE"
                    Return objNonDiff.UNICODE_To_VbUnicode(bytCode)
                Case "UTF7"
                    Return objNonDiff.UTF7_To_VbUnicode(bytCode)
                Case "UTF8"
                    Return objNonDiff.UTF8_To_VbUnicode(bytCode)
                Case "BIN"
                    Return objNonDiff.SJIS_To_VbUnicode(bytCode)
                Case Else
                    Return objNonDiff.SJIS_To_VbUnicode(bytCode)
            End Select

        Catch cse As Exception
            Throw cse
        End Try
    End Function

    ''' <summary>
    ''' Turns HTML into a rough plain-text view of what a browser shows, one block per line, for the
    ''' body comparison in GetChkWebStr; empty input returns "".
    ''' </summary>
    Public Function GetDspText(strData As String) As String
        '----------------------------------
        'データ取得
        '-取得データ無し設定
        If strData = "" Then
            Return ""
        End If

        '----------------------------------
        '前処理
        Dim strTmp As String
        Dim strPre, strUns As String '空白扱いタグ'限定解除タグ
        Dim b, t, c, k, p As Integer
        Dim sb As System.Text.StringBuilder

        '-改行コード(\r\n)はそのままの方が良いかもしれない
        strTmp = strData
        ' All line endings become LF so the tag loops and whitespace cleanup deal with one break
        ' character. Comments and the contents of script, noscript, style and title are then
        ' blanked with spaces rather than removed; the title is compared separately through
        ' GetTtlText.
        strTmp = strTmp.Replace(vbCrLf, vbLf)
        strTmp = strTmp.Replace(vbCr, vbLf)
        '-コメント削除
        strTmp = DeleteComment(strTmp)
        '-不要タグ削除
        strTmp = DeleteTag(strTmp, "script")
        strTmp = DeleteTag(strTmp, "noscript")
        strTmp = DeleteTag(strTmp, "style")
        '-title削除
        strTmp = DeleteTag(strTmp, "title")

        '----------------------------------
        'preタグ直下の改行は表示されないみたい
        b = 0
        ' First pass: source line breaks survive only between an opening pre or code tag and its
        ' closing tag. b marks the end of the last closing pre/code tag; at an opening one, all
        ' LFs from b through that tag are dropped, and text after the final closing tag loses its
        ' LFs afterwards. "a\nb<pre>c\nd</pre>e\nf" (\n for LF) becomes "ab<pre>c\nd</pre>ef".
        sb = New System.Text.StringBuilder
        c = 0
        Do While True
            p = strTmp.IndexOf("<", c)
            If p >= 0 Then
                t = strTmp.IndexOf(">", p)
                If t >= 0 Then
                    sb.Append(strTmp.Substring(c, t + 1 - c))
                    Dim tag As String = strTmp.Substring(p + 1, t - p - 1)
                    Dim taglwr As String = TagTrim(tag).Replace(vbLf, " ").ToLower()
                    ' Tag names match by prefix after TagTrim and lower-casing, so "PRE class=x"
                    ' and "/ pre" both count.
                    If (taglwr.IndexOf("pre") = 0) Or (taglwr.IndexOf("code") = 0) Then
                        strPre = sb.ToString.Substring(0, b)
                        strUns = sb.ToString.Substring(b).Replace(vbLf, "")
                        sb = New System.Text.StringBuilder
                        sb.Append(strPre & strUns)
                    ElseIf (taglwr.IndexOf("/pre") = 0) Or (taglwr.IndexOf("/code") = 0) Then
                        b = sb.Length
                    End If
                    c = t + 1
                    Continue Do
                Else
                    sb.Append(strTmp.Substring(c))
                End If
            Else
                sb.Append(strTmp.Substring(c))
            End If
            Exit Do
        Loop
        strPre = sb.ToString.Substring(0, b)
        strUns = sb.ToString.Substring(b).Replace(vbLf, "")
        strTmp = strPre + strUns

        '----------------------------------
        'ほぼタグ判定
        sb = New System.Text.StringBuilder
        ' Second pass removes every tag: the tags listed below become a line break, /td and /dt
        ' become a space so cells and terms stay apart, and all others vanish. A "<" with no later
        ' ">" is kept verbatim along with the rest of the text.
        c = 0
        Do While True
            p = strTmp.IndexOf("<", c)
            If p >= 0 Then
                sb.Append(strTmp.Substring(c, p - c))
                t = strTmp.IndexOf(">", p)
                If t >= 0 Then
                    Dim tag As String = strTmp.Substring(p + 1, t - p - 1)
                    Dim taglwr As String = TagTrim(tag).Replace(vbLf, " ").ToLower()
                    If (taglwr.IndexOf("br") = 0) Or _
                       (taglwr.IndexOf("hr") = 0) Or _
                       (taglwr.IndexOf("/tr") = 0) Or _
                       (taglwr.IndexOf("h1") = 0) Or _
                       (taglwr.IndexOf("h2") = 0) Or _
                       (taglwr.IndexOf("h3") = 0) Or _
                       (taglwr.IndexOf("h4") = 0) Or _
                       (taglwr.IndexOf("h5") = 0) Or _
                       (taglwr.IndexOf("h6") = 0) Or _
                       (taglwr.IndexOf("/h1") = 0) Or _
                       (taglwr.IndexOf("/h2") = 0) Or _
                       (taglwr.IndexOf("/h3") = 0) Or _
                       (taglwr.IndexOf("/h4") = 0) Or _
                       (taglwr.IndexOf("/h5") = 0) Or _
                       (taglwr.IndexOf("/h6") = 0) Or _
                       (taglwr.IndexOf("ul") = 0) Or _
                       (taglwr.IndexOf("/ul") = 0) Or _
                       (taglwr.IndexOf("/li") = 0) Or _
                       (taglwr.IndexOf("ol") = 0) Or _
                       (taglwr.IndexOf("/ol") = 0) Or _
                       (taglwr.IndexOf("/dl") = 0) Or _
                       (taglwr.IndexOf("/dd") = 0) Or _
                       (taglwr.IndexOf("div") = 0) Or _
                       (taglwr.IndexOf("/div") = 0) _
                            Then
                        sb.Append(vbLf)
                    ElseIf (taglwr.IndexOf("/td") = 0) Or _
                           (taglwr.IndexOf("/dt") = 0) Then
                        sb.Append(" ")
                    End If
                    c = t + 1
                Else
                    '閉じていないタグ以降はそのまま
                    sb.Append(strTmp.Substring(p))
                    Exit Do
                End If
            Else
                sb.Append(strTmp.Substring(c))
                Exit Do
            End If
        Loop
        strTmp = sb.ToString

        '----------------------------------
        '置換
        strTmp = strTmp.Replace("&nbsp;", " ")
        ' "&nbsp;" was made a plain space above because HtmlDecode would turn it into U+00A0,
        ' which the loop below does not collapse.
        strTmp = HttpUtility.HtmlDecode(strTmp)

        '----------------------------------
        '「\n」「\t」「"　"」が全て無くなるまで繰り返し
        '-(空白文字(WhiteSpace)は整形しない方が良かも)
        Do
            ' Repeats until the length stops changing: tabs and full-width spaces become spaces,
            ' runs of spaces shrink, spaces beside line breaks and empty lines disappear and the
            ' ends are trimmed. " a  \n\n b " (\n for LF) becomes "a\nb" in one round, and the
            ' next round confirms no change.
            k = strTmp.Length
            strTmp = strTmp.Replace(vbTab, " ")
            strTmp = strTmp.Replace("　", " ")
            strTmp = strTmp.Replace("  ", " ")
            strTmp = strTmp.Replace(" " & vbLf, vbLf)
            strTmp = strTmp.Replace(vbLf & " ", vbLf)
            strTmp = strTmp.Replace(vbLf & vbLf, vbLf)
            strTmp = strTmp.Trim
            '----------------------------------
            '変わるならもう一回処理
        Loop While k <> strTmp.Length
        If (strTmp.Length > 0) AndAlso (strTmp.Substring(0, 1) = vbLf) Then
            strTmp = strTmp.Substring(1)
        End If

        ' Lines end in CRLF again on return, which the line-number rules of GetChkWebStr count
        ' through MyIndexOf.
        strTmp = strTmp.Replace(vbLf, vbCrLf)

        '----------------------------------
        'データ戻す
        Return strTmp
    End Function

    '--------------------------------------------------------------------
    'タイトル取得メソッド
    '-不要部分を取り除いて戻す
    Public Function GetTtlText(strData As String) As String
        '----------------------------------
        '初期設定
        Dim strDsp As String = ""
        ' Returns the entity-decoded text between a title tag and the following /title tag, or ""
        ' when none is found. Every tag is scanned, so a later title tag replaces an earlier one.
        ' For "<title>Home</title>" the start is 7 (after ">") and the end 10 (before "</"),
        ' giving Substring(7, 4) = "Home"; with no closing tag the end stays 10 characters past
        ' the start.
        Dim SEnt, EEnt As Integer
        SEnt = -1 : EEnt = -1
        Dim i, b, c As Integer

        '----------------------------------
        'タイトル取得の為に頭からタグ判定
        i = 0 : b = 0 : c = 0
        Do While True
            i = strData.IndexOf("<", c)
            If i < 0 Then
                Exit Do
            End If
            b = strData.IndexOf(">", i)
            If b < 0 Then
                Exit Do
            End If
            Dim tag As String = strData.Substring(i + 1, b - i - 1)
            Dim taglwr As String = TagTrim(tag).Replace(vbLf, " ").ToLower()
            If taglwr.IndexOf("title") = 0 Then
                SEnt = b + 1 : EEnt = SEnt + 10
            ElseIf taglwr.IndexOf("/title") = 0 Then
                EEnt = i - 1
            End If
            c = b + 1
        Loop

        '----------------------------------
        '開始位置取得
        If (SEnt > 0) And ((EEnt - SEnt) > 0) Then
            ' The text is not trimmed; &nbsp; becomes a plain space and other entities are
            ' decoded.
            strDsp = strData.Substring(SEnt, EEnt - SEnt + 1)
            '置換
            strDsp = strDsp.Replace("&nbsp;", " ")
            strDsp = HttpUtility.HtmlDecode(strDsp)
        End If

        '----------------------------------
        'データ戻す
        Return strDsp
    End Function

    '--------------------------------------------------------------------
    'コメント削除メソッド
    Private Function DeleteComment(html As String) As String
        ' Replaces each span from "<!--" to "-->", markers included, by the same number of spaces,
        ' keeping text length and positions; an unterminated comment is blanked to the end.
        ' "a<!--x-->b" becomes "a", eight spaces, "b". On an unexpected error the error is logged
        ' without a message box and the input is returned unchanged.
        Try
            '# IEコメント"<!--"～"-->"を削除
            '-"<!--"が見つからなくなるまで繰り返し
            Dim wrk As String = html
            Dim bgn, fin As Integer
            Dim i As Integer = 0
            Do While (i < wrk.Length)
                bgn = wrk.IndexOf("<!--", i)
                If bgn < 0 Then
                    Exit Do
                End If
                i = bgn + 1
                fin = wrk.IndexOf("-->", i)
                If fin < 0 Then
                    fin = wrk.Length
                Else
                    fin = fin + "-->".Length
                End If
                Dim sb As New System.Text.StringBuilder
                sb.Append(wrk.Substring(0, bgn))
                sb.Append(New String(" "c, fin - bgn))
                If fin < wrk.Length Then
                    sb.Append(wrk.Substring(fin))
                End If
                wrk = sb.ToString
                i = fin
            Loop
            Return wrk
        Catch ex As Exception
            SystemError(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, False)
        End Try
        Return html
    End Function

    '不要タグ削除メソッド
    Private Function DeleteTag(html As String, tag As String) As String
        '----------------------------------
        'tagで指定するタグを削除
        Dim order As Integer
        ' Blanks the content of every element named tag but keeps its opening and closing tags:
        ' "<script>f()</script>" becomes "<script>", three spaces, "</script>". The name is found
        ' in a lower-case copy and counts as an opening tag only when the previous non-blank
        ' character is "<", a ">" follows, and the text before that ">" does not end in "/".
        Try
            Dim wrk As String = html
            Dim bgn As Integer
            Dim i As Integer = 0
            Do While (i < wrk.Length)
                Dim lwr As String = wrk.ToLower
                bgn = lwr.IndexOf(tag, i)
                If bgn < 0 Then Exit Do
                i = bgn + tag.Length
                Dim etbgn, tlbgn As Integer
                Dim strBef As String = wrk.Substring(0, bgn).TrimEnd
                etbgn = strBef.LastIndexOf("<")
                tlbgn = wrk.IndexOf(">", i)
                If (etbgn = strBef.Length - 1) AndAlso _
                        (tlbgn >= 0) Then
                    Dim etfin As Integer
                    Dim strTag As String = wrk.Substring(0, tlbgn).TrimEnd
                    etfin = strTag.LastIndexOf("/")
                    If etfin = strTag.Length - 1 Then
                        tlbgn = -1
                    End If
                End If
                ' From the end of the opening tag, later occurrences of the name are tested for a
                ' closing tag, preceded by "/" and then "<" with only blanks between; order
                ' becomes the position of that "<", or the text length when none exists, and
                ' everything between is overwritten with spaces.
                If (etbgn = strBef.Length - 1) And _
                        (tlbgn >= 0) Then
                    bgn = tlbgn + 1
                    Do While (i < wrk.Length)
                        order = lwr.IndexOf(tag, i)
                        If order < 0 Then
                            order = wrk.Length
                            i = order
                        Else
                            i = order + tag.Length
                            Dim tlfin As Integer
                            Dim strEnd As String = wrk.Substring(0, order).TrimEnd
                            tlfin = strEnd.LastIndexOf("/")
                            If tlfin = strEnd.Length - 1 Then
                                Dim etend As Integer
                                Dim strCls As String = wrk.Substring(0, tlfin).TrimEnd
                                etend = strEnd.LastIndexOf("<")
                                If etend = strCls.Length - 1 Then
                                    order = etend
                                    Exit Do
                                End If
                            End If
                        End If
                    Loop
                    If order - bgn > 0 Then
                        Dim sb As New System.Text.StringBuilder
                        sb.Append(wrk.Substring(0, bgn))
                        ' Spaces keep the length unchanged, so the lower-case copy and the search
                        ' position i still line up with wrk.
                        sb.Append(New String(" "c, order - bgn))
                        If order < wrk.Length Then
                            sb.Append(wrk.Substring(order))
                        End If
                        wrk = sb.ToString()
                    End If
                End If
            Loop
            Return wrk
        Catch ex As Exception
            SystemError(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, False)
        End Try
        Return html
    End Function

    '--------------------------------------------------------------------
    '整形メソッド
    Private Function TagTrim(ByVal src As String) As String
        ' Trims a tag body and closes the gap after a leading "/" and before a trailing "/", so "/
        ' pre" becomes "/pre" and "br /" becomes "br/"; prefix checks such as "/pre" or "/title"
        ' then work regardless of such spacing.
        Dim dst As String = src
        Try
            dst = dst.Trim
            If dst <> "" Then
                If dst.Substring(0, 1) = "/" Then
                    '/のみの場合
                    dst = "/" & dst.Substring(1).TrimStart
                End If
            End If
            If dst <> "" Then
                If dst.Substring(dst.Length - 1, 1) = "/" Then
                    '/のみの場合
                    dst = dst.Substring(0, dst.Length - 1).TrimEnd & "/"
                End If
            End If
        Catch ex As Exception
            SystemError(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, False)
        End Try
        Return dst
    End Function

    '--------------------------------------------------------------------
    '右クリックメニューイベント
    '--------------------------------------------------------------------
    '通知方法(ブザー)
    Private Sub chkNotice_Beep_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotice_Beep.CheckedChanged
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Each option is saved as soon as it changes; the notification code reads the stored
            ' flags, so a change takes effect on the next tick.
            clsEnv.Fields.Notice_Beep = chkNotice_Beep.Checked
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '通知方法(アイコン点滅)
    Private Sub chkNotice_Icon_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotice_Icon.CheckedChanged
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Turning blinking off during a notification leaves the icon as it is at that moment,
            ' since tmrUpdNotice_Tick then stops setting it.
            clsEnv.Fields.Notice_Icon = chkNotice_Icon.Checked
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '通知方法(バルーン表示)
    Private Sub chkNotice_Ball_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotice_Ball.CheckedChanged
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Affects only later detections; the balloon is shown once, when tmrUpdCheck_Tick
            ' starts a notification.
            clsEnv.Fields.Notice_Ball = chkNotice_Ball.Checked
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '起動時に更新チェックを開始する
    Private Sub chkNotice_Auto_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotice_Auto.CheckedChanged
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Used only at startup, where tmrInit_Tick reads chkNotice_Auto.Checked.
            clsEnv.Fields.Notice_Auto = chkNotice_Auto.Checked
            clsEnv.serialize()

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '更新チェック間隔(秒)
    Private Sub txtUpdCheck_Interval_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtUpdCheck_Interval.Validating
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Val reads the leading number and yields 0 for blank or non-numeric text, so "abc",
            ' "0" and "-5" are refused; the stored value is put back and e.Cancel keeps focus in
            ' the box. Otherwise the text becomes the parsed number, so "60 sec" turns into "60".
            If Val(txtUpdCheck_Interval.Text) <= 0 Then
                Call MessageBox.Show("更新チェック間隔(秒)は1秒以上を入力してください    ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtUpdCheck_Interval.Text = clsEnv.Fields.UpdCheck_Interval
                e.Cancel = True
                Exit Sub
            End If
            txtUpdCheck_Interval.Text = Val(txtUpdCheck_Interval.Text)

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub txtUpdCheck_Interval_Validated(sender As Object, e As EventArgs) Handles txtUpdCheck_Interval.Validated
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' The validated text is stored as the interval and saved.
            clsEnv.Fields.UpdCheck_Interval = txtUpdCheck_Interval.Text
            clsEnv.serialize()

            '----------------------------------
            '実行中の場合はタイマー再起動
            If tmrUpdCheck.Enabled = True Then
                ' A running countdown restarts from now with the new interval. During a check the
                ' timer is off, so this is skipped and the new value applies from the next
                ' countdown.
                BefTicks = Now.Ticks
                tmrUpdCheck.Enabled = False
                tmrUpdCheck.Enabled = True
            End If

            '----------------------------------
            '終了処理
        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '--------------------------------------------------------------------
    'ステータスバーイベント
    '--------------------------------------------------------------------
    Private Sub stsBar_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles stsBar.Layout
        Try
            ' The progress bar takes the width left after the two labels and the two drop-down
            ' buttons, minus a 30-pixel margin.
            stsProgress.Width = stsBar.Width - stsLabel1.Width - stsLabel2.Width - stsHelp.Width - stsSet.Width - 30
        Catch ex As Exception
            SystemError(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, False)
        End Try
    End Sub

    Private Sub stsSet_ButtonClick(sender As Object, e As EventArgs) Handles stsSet.ButtonClick
        ' Clicking the button part of the split button opens its drop-down, just like the arrow.
        stsSet.ShowDropDown()
    End Sub

    Private Sub stsHelp_ButtonClick(sender As Object, e As EventArgs) Handles stsHelp.ButtonClick
        stsHelp.ShowDropDown()
    End Sub

    Private Sub stsRalroLin_Click(sender As Object, e As EventArgs) Handles stsRalroLin.Click
        Try
            Call System.Windows.Forms.Application.DoEvents()
            ' Opens a fixed site address in the default browser; failures are ignored.
            Call System.Diagnostics.Process.Start("http://tools.example/")

        Catch cse As System.Exception
            'ignore
        End Try
    End Sub

    Private Sub stsSetting_Click(sender As Object, e As EventArgs) Handles stsSetting.Click
        Try
            ' Errors from the settings dialog are silently ignored.
            frmSetting.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    '--------------------------------------------------------------------
    '右クリックメニューイベント
    '--------------------------------------------------------------------
    Private Sub mnuPopupWeb_Click(sender As Object, e As EventArgs) Handles mnuPopupWeb.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Every row command acts on CurrentRow, which dgvList_CellMouseUp moves to the
            ' right-clicked row; with no current row nothing happens.
            If dgvList.CurrentRow Is Nothing Then
                Exit Sub
            End If
            ' The URL is handed to the shell, which opens it with its associated program.
            System.Diagnostics.Process.Start(dgvList.CurrentRow.Cells("clmUrl").Value)

        Catch cse As System.Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub mnuPopupDif2_Click(sender As Object, e As EventArgs) Handles mnuPopupDif2.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim pathOLD As String

        Try
            If dgvList.CurrentRow Is Nothing Then
                Exit Sub
            End If
            ' Compares the latest saved copy with the live page: the old side is the Dt2 file,
            ' blank when the row has no Dt2 date, and the new side is passed as the URL itself
            ' instead of a file, together with the row's conditions.
            pathOLD = HttpToLocalPath(dgvList.CurrentRow.Cells("clmUrl").Value, DatPath2)
            If dgvList.CurrentRow.Cells("clmDt2").Value = "" Then '該当データなし
                pathOLD = ""
            End If

            Dim frm As frmTextDiff
            frm = New frmTextDiff()

            frm.Text = mnuPopupDif2.Text & " - " & dgvList.CurrentRow.Cells("clmTtl").Value
            frm.pathOLD = pathOLD
            frm.pathOLD_URL = ""
            frm.pathNEW = ""
            frm.pathNEW_URL = dgvList.CurrentRow.Cells("clmUrl").Value
            frm.chk_Env = dgvList.CurrentRow.Cells("clmEnv").Value
            frm.Show()

        Catch cse As System.Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub mnuPopupDif1_Click(sender As Object, e As EventArgs) Handles mnuPopupDif1.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim pathOLD As String
        Dim pathNEW As String

        Try
            If dgvList.CurrentRow Is Nothing Then
                Exit Sub
            End If
            '-
            pathOLD = HttpToLocalPath(dgvList.CurrentRow.Cells("clmUrl").Value, DatPath1)
            If dgvList.CurrentRow.Cells("clmDt1").Value = "" Then '該当データなし
                pathOLD = ""
            End If
            '-
            pathNEW = HttpToLocalPath(dgvList.CurrentRow.Cells("clmUrl").Value, DatPath2)
            If dgvList.CurrentRow.Cells("clmDt2").Value = "" Then '該当データなし
                pathNEW = ""
            End If

            Dim frm As frmTextDiff
            frm = New frmTextDiff()

            frm.Text = mnuPopupDif1.Text & " - " & dgvList.CurrentRow.Cells("clmTtl").Value
            frm.pathOLD = pathOLD
            frm.pathOLD_URL = ""
            frm.pathNEW = pathNEW
            frm.pathNEW_URL = ""
            frm.chk_Env = dgvList.CurrentRow.Cells("clmEnv").Value
            frm.Show()

        Catch cse As System.Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub mnuPopupSet_Click(sender As Object, e As EventArgs) Handles mnuPopupSet.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name
        Dim cnt As Integer

        Try
            If dgvList.CurrentRow Is Nothing Then
                Exit Sub
            End If

            Dim frm As frmCheckSet
            frm = New frmCheckSet()

            frm.Text = mnuPopupSet.Text & " - " & dgvList.CurrentRow.Cells("clmUrl").Value
            frm.DspUrl = dgvList.CurrentRow.Cells("clmUrl").Value
            frm.EnvDat = dgvList.CurrentRow.Cells("clmEnv").Value
            ' The dialog edits the condition string through EnvDat; a non-empty value on return
            ' replaces the row's conditions and all rows are written back and saved, while an
            ' empty one leaves everything unchanged.
            frm.ShowDialog()
            If frm.EnvDat <> "" Then
                dgvList.CurrentRow.Cells("clmEnv").Value = frm.EnvDat

                '----------------------------------
                'レジストリ書き込み
                For cnt = 0 To dgvList.Rows.Count - 1
                    clsEnv.Fields.UpdCheck_Url(cnt) = dgvList.Rows(cnt).Cells("clmUrl").Value
                    clsEnv.Fields.UpdCheck_Ttl(cnt) = dgvList.Rows(cnt).Cells("clmTtl").Value
                    clsEnv.Fields.UpdCheck_Dt1(cnt) = dgvList.Rows(cnt).Cells("clmDt1").Value
                    clsEnv.Fields.UpdCheck_Dt2(cnt) = dgvList.Rows(cnt).Cells("clmDt2").Value
                    clsEnv.Fields.UpdCheck_Sts(cnt) = dgvList.Rows(cnt).Cells("clmSts").Value
                    clsEnv.Fields.UpdCheck_Env(cnt) = dgvList.Rows(cnt).Cells("clmEnv").Value
                Next
                clsEnv.serialize()
            End If

        Catch cse As System.Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub mnuPopupTxt_Click(sender As Object, e As EventArgs) Handles mnuPopupTxt.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            If dgvList.CurrentRow Is Nothing Then
                Exit Sub
            End If
            Dim frm As frmTextDsp
            frm = New frmTextDsp()

            frm.Text = mnuPopupTxt.Text & " - " & dgvList.CurrentRow.Cells("clmUrl").Value
            ' Opens a non-modal window for the URL with the row's conditions; nothing is written
            ' back.
            frm.DspUrl = dgvList.CurrentRow.Cells("clmUrl").Value
            frm.EnvDat = dgvList.CurrentRow.Cells("clmEnv").Value
            frm.Show()

        Catch cse As System.Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '--------------------------------------------------------------------
    'タスクトレイメニューイベント
    '--------------------------------------------------------------------
    Private Sub mnuWebPage_Click(sender As Object, e As EventArgs) Handles mnuWebPage.Click
        Try
            Call System.Windows.Forms.Application.DoEvents()
            ' Opens the same fixed site address as the status-bar link.
            Call System.Diagnostics.Process.Start("http://tools.example/")

        Catch cse As System.Exception
            'ignore
        End Try
    End Sub

    Private Sub mnuVersion_Click(sender As Object, e As EventArgs) Handles mnuVersion.Click
        Try
            Call System.Windows.Forms.Application.DoEvents()
            Dim fv As FileVersionInfo
            ' Shows the file version, which is read separately from the product version used in
            ' the window title.
            fv = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            Call MessageBox.Show(clsMain.ProgTitle & " Ver." & fv.FileVersion & vbCrLf & vbCrLf & _
                                 "Copyright (C) 2010 RalroLin All Rights Reserved.   ", clsMain.ProgTitle)

        Catch cse As System.Exception
            'ignore
        End Try
    End Sub

    Private Sub mnuEnd_Click(sender As Object, e As EventArgs) Handles mnuEnd.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Close leads to frmMain_FormClosed, which saves the layout and ends the process.
            Close()

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    Private Sub mnuLicense_Click(sender As Object, e As EventArgs) Handles mnuLicense.Click
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' Re-checks after the dialog and disables this item once a license is registered, as
            ' tmrInit_Tick does at startup.
            frmLicense.ShowDialog()
            clsLicense.LicCheck()
            If clsLicense.LicAlready = True Then
                mnuLicense.Enabled = False
            End If

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '--------------------------------------------------------------------
    'データグリッドイベント
    '--------------------------------------------------------------------
    Private Sub dgvList_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvList.CellMouseUp
        Dim cClassName As String
        Dim cMethodName As String
        Dim stk As New System.Diagnostics.StackTrace(False)
        cClassName = stk.GetFrame(0).GetMethod.ReflectedType.FullName
        cMethodName = stk.GetFrame(0).GetMethod.Name

        Try
            ' A right click on a data row makes the clicked cell current, so the context menu
            ' commands act on that row instead of the previous one; header clicks (row index -1)
            ' are ignored.
            If e.Button = Windows.Forms.MouseButtons.Right AndAlso _
                            e.RowIndex >= 0 Then
                Dim dgv As DataGridView = DirectCast(sender, DataGridView)
                dgv.CurrentCell = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex)
            End If

        Catch cse As Exception
            SystemError(cClassName & "." & cMethodName, cse)
        End Try
    End Sub

    '////////////////////////////////////////////////////////////////////////////////////
    '//  Private method.
    '//
    Private Sub SystemError(funcnm As String, ex As Exception)
        ' Default overload: log the error and show it in a message box.
        SystemError(funcnm, ex, True)
    End Sub

    ''' <summary>
    ''' Writes funcnm and the exception to the trace log and shows a message box when dsp is True;
    ''' any error while reporting is swallowed, so calling this from a Catch block cannot raise a
    ''' second exception.
    ''' </summary>
    Private Sub SystemError(funcnm As String, ex As Exception, dsp As Boolean)
        Try
            Call WriteTraceLog(funcnm, ex)
            If dsp = True Then
                MessageBox.Show("<System Error>" & vbCrLf & _
                                funcnm & "  " & vbCrLf & vbCrLf & _
                                ex.Message, _
                                clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch er As Exception
        End Try
    End Sub
End Class
