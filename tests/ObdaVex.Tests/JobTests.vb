Imports System.IO
Imports System.Text

''' <summary>One test a job of ../shared/JOBS.md, each through the main window as clsMain.Main starts it.</summary>
Public Class JobTests
    Public Sub New()
        ' xUnit builds a new instance of the class for every Fact, so Ui.Reset runs before each
        ' test.
        Ui.Reset()
    End Sub

    Private Shared Sub AddUrl(f As frmMain, url As String)
        f.txtAddUrl.Text = url
        ' Typing into the box and clicking the button takes the same path a user does, so the
        ' refusal messages for empty and repeated URLs are raised as in the running program.
        f.btnAddUrl.PerformClick()
    End Sub

    Private Shared Function Cell(f As frmMain, row As Integer, col As String) As String
        ' Reads a grid cell by column name as a String, so tests can compare cells with plain
        ' strings.
        Return CStr(f.dgvList.Rows(row).Cells(col).Value)
    End Function

    ''' <summary>A right click on a row, which makes it the row the grid's menu acts on.</summary>
    Private Shared Sub RightClick(f As frmMain, row As Integer)
        ' The private handler is called by name because a cell right click has no PerformClick;
        ' the arguments are column 1 of the given row, at x and y 0, with one right-button click.
        Ui.Invoke(f, "dgvList_CellMouseUp", f.dgvList, New DataGridViewCellMouseEventArgs(1, row, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
    End Sub

    Private Shared Function Saved(f As frmMain, url As String, slot As String) As String
        ' Asks the form's own HttpToLocalPath for the file that holds url's copy under the folder
        ' in the named private field; as the save test shows, DatPath2 holds the latest copy and
        ' DatPath1 the one before it.
        Return Ui.Invoke(f, "HttpToLocalPath", url, Ui.Field(f, slot))
    End Function

    Private Shared Function Html(title As String, ParamArray lines() As String) As String
        ' A minimal page with a title the grid shows and body lines joined by <br> and a line
        ' feed; the text view later shows each body line as one row, e.g. four lines give four
        ' rows.
        Return "<html><head><title>" & title & "</title></head><body>" & String.Join("<br>" & vbLf, lines) & "</body></html>"
    End Function

    ''' <summary>A served page saved once, then changed, and checking started: the check reports it updated.</summary>
    Private Shared Function CheckingWithUpdate(pages As Pages) As frmMain
        ' An interval of 1 makes the first timed check come soon after checking is started by the
        ' button.
        clsEnv.Fields.UpdCheck_Interval = 1
        Dim f = Ui.Start()
        ' The page is saved while it says old and then changed to new, so the saved copy and the
        ' live page differ when checking begins.
        pages.Serve("/p.html", Html("T", "old"))
        AddUrl(f, pages.Url & "p.html")
        f.btnWebSave.PerformClick()
        pages.Serve("/p.html", Html("T", "new"))
        f.btnUpdCheck.PerformClick()
        ' The status is polled rather than asserted at once, because the check runs on its timer,
        ' not within the click.
        Assert.True(Ui.WaitFor(Function() Cell(f, 0, "clmSts") = "UPD"))
        Return f
    End Function

    <Fact>
    Public Sub StartFillsTheGridAndRestoresWindowAndColumnWidths()
        ' The two entries are stored b before a; the second start below shows a in row 0 and b in
        ' row 1, numbered 1 and 2.
        clsEnv.Fields.UpdCheck_Url = {"http://b.example/", "http://a.example/"}
        clsEnv.Fields.UpdCheck_Ttl = {"B", "A"}
        clsEnv.Fields.UpdCheck_Dt1 = {"", ""}
        clsEnv.Fields.UpdCheck_Dt2 = {"", "2026/12/01 10:00:00"}
        clsEnv.Fields.UpdCheck_Sts = {"", ""}
        ' Writes the fields set above, which the started form then loads into the grid.
        clsEnv.serialize()
        With New clsFormInfo
            ' Stores the window bounds under the form's key; the second start must restore exactly
            ' 30, 40, 700 and 420.
            .SaveFromSize("frmMain", 30, 40, 700, 420, FormWindowState.Normal)
        End With
        ' Two separate runs: the first changes and saves a column width, the second starts afresh
        ' and must find it, so widths survive a restart.
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   f.dgvList.Columns("clmUrl").Width = 333
                   ' SaveColWidths stores every column, not only the changed one, which is why
                   ' clmTtl also comes back at 200.
                   f.dgvList.SaveColWidths()
               End Sub)
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   Assert.Equal({30, 40, 700, 420}, {f.Left, f.Top, f.Width, f.Height})
                   Assert.Equal(333, f.dgvList.Columns("clmUrl").Width)
                   Assert.Equal(200, f.dgvList.Columns("clmTtl").Width)
                   Assert.Equal({"1", "http://a.example/", "A", "2026/12/01 10:00:00"}, {Cell(f, 0, "clmNo"), Cell(f, 0, "clmUrl"), Cell(f, 0, "clmTtl"), Cell(f, 0, "clmDt2")})
                   Assert.Equal({"2", "http://b.example/"}, {Cell(f, 1, "clmNo"), Cell(f, 1, "clmUrl")})
                   ' A row with no stored condition shows this default: seven tab-separated
                   ' fields, the third being 1.
                   Assert.Equal(vbTab & vbTab & "1" & vbTab & vbTab & vbTab & vbTab, Cell(f, 0, "clmEnv"))
                   ' Starting also creates the Tmp, Dat/Dt1 and Dat/Dt2 folders under the test
                   ' folder.
                   Assert.True(Directory.Exists(Ui.Dir & "Tmp") And Directory.Exists(Ui.Dir & "Dat/Dt1") And Directory.Exists(Ui.Dir & "Dat/Dt2"))
                   Assert.NotNull(f.nicMain.Icon)
                   Assert.StartsWith(clsMain.ProgTitle & " (Ver.", f.Text)
               End Sub)
        ' The start marker is read from the trace log after both runs have finished.
        Assert.Contains("ObdaVex.frmMain-----START-----", File.ReadAllText(Ui.Dir & "Trace.log"))
    End Sub

    <Fact>
    Public Sub LicenceDialogStartsTheTrialAndTheNextStartWarnsOfItsEnd()
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   ' With no licence file, the first start gives the licence error, asks whether
                   ' to evaluate again and confirms it, in that order, and the window is still
                   ' shown afterwards.
                   Assert.Equal({"評価期間が終了しました(ライセンスエラー)    " & vbCrLf & vbCrLf & "ReadMe.txtを参照してください    ",
                                 "再評価しますか？　　　　　　", "再評価設定しました。       "}, Ui.Messages)
                   Assert.True(f.Visible)
               End Sub)
        ' Accepting the new evaluation writes License.dat, which the second start reads.
        Assert.True(File.Exists(Ui.Dir & "License.dat"))
        Ui.Messages.Clear()
        Ui.Run(Sub() Ui.Start())
        ' The second start finds the trial running and gives the near-end warning and nothing
        ' else.
        Assert.Equal({"まもなく評価期間が終了します    "}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub ProgramClosesWhenTheLicenceStaysInvalid()
        ' The real program: the licence error, then the licence dialog closed without a key or trial.
        Program.Run(clsMain.ProgTitle, "License Key")
        ' The log holds both the licence error and the end marker, and no License.dat exists
        ' because no trial was started.
        Dim log = File.ReadAllText(Ui.Dir & "Trace.log")
        Assert.Contains("-----ライセンスエラー-----", log)
        Assert.Contains("ObdaVex.frmMain-----E N D-----", log)
        Assert.False(File.Exists(Ui.Dir & "License.dat"))
    End Sub

    <Fact>
    Public Sub LicenceKeyEntryReportsAWrongKey()
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   Ui.Messages.Clear()
                   ' When the licence menu opens its dialog, the handler types a wrong key and
                   ' presses OK.
                   Ui.OnDialog = Sub(d)
                                     DirectCast(d, frmLicense).txtLicense.Text = "not-the-key"
                                     DirectCast(d, frmLicense).btnOK.PerformClick()
                                 End Sub
                   f.mnuLicense.PerformClick()
                   ' A wrong key gives a single NG message, and the licence menu stays enabled for
                   ' another try.
                   Assert.Equal({"License Key NG...               "}, Ui.Messages)
                   Assert.True(f.mnuLicense.Enabled)
               End Sub)
        Assert.Contains("-----License Key NG-----", File.ReadAllText(Ui.Dir & "Trace.log"))
    End Sub

    <Fact>
    Public Sub AddUrlRefusesEmptyAndDuplicateEntries()
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   Ui.Messages.Clear()
                   ' An empty URL and a repeat of an existing one are each refused with their own
                   ' message, leaving one row.
                   AddUrl(f, "")
                   AddUrl(f, "http://a.example/x")
                   AddUrl(f, "http://a.example/x")
                   Assert.Equal({"追加するURLを入力してください    ", "指定したURLは既に入力されています    "}, Ui.Messages)
                   Assert.Equal(1, f.dgvList.Rows.Count)
               End Sub)
        ' Reloading the stored settings after the run shows that only the accepted URL was kept.
        clsEnv.deserialize()
        Assert.Equal({"http://a.example/x"}, clsEnv.Fields.UpdCheck_Url)
    End Sub

    <Fact>
    Public Sub DeleteUrlRemovesTheSelectedRowsAndTheirCopies()
        Dim urls = {Pages.FileUrl("a.html", Html("A", "a")), Pages.FileUrl("b.html", Html("B", "b")), Pages.FileUrl("c.html", Html("C", "c"))}
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   For Each u In urls
                       AddUrl(f, u)
                   Next
                   ' Saving first gives each row a copy on disk, so removing b's copy can be
                   ' checked after the delete.
                   f.btnWebSave.PerformClick()
                   Ui.Messages.Clear()
                   ' With nothing selected, delete only reports that a URL must be chosen.
                   f.dgvList.ClearSelection()
                   f.btnDelUrl.PerformClick()
                   Assert.Equal({"削除するURLを選択してください    "}, Ui.Messages)
                   ' Two cells of the same row are selected; that row is removed once, and the
                   ' remaining rows are renumbered 1 and 2.
                   f.dgvList.Rows(1).Cells("clmUrl").Selected = True
                   f.dgvList.Rows(1).Cells("clmTtl").Selected = True
                   f.btnDelUrl.PerformClick()
                   Assert.Equal({"1", urls(0), "2", urls(2)}, {Cell(f, 0, "clmNo"), Cell(f, 0, "clmUrl"), Cell(f, 1, "clmNo"), Cell(f, 1, "clmUrl")})
                   ' Deleting removes the deleted row's saved copy and leaves the copies of the
                   ' other rows.
                   Assert.False(File.Exists(Saved(f, urls(1), "DatPath2")))
                   Assert.True(File.Exists(Saved(f, urls(2), "DatPath2")))
               End Sub)
        clsEnv.deserialize()
        Assert.Equal({urls(0), urls(2)}, clsEnv.Fields.UpdCheck_Url)
    End Sub

    <Fact>
    Public Sub SaveWebPagesKeepsTitlesAndRotatesChangedCopies()
        Using pages As New Pages
            ' The title contains an entity; the grid shows it decoded as First & one, while the
            ' saved file keeps the page text unchanged.
            pages.Serve("/p.html", Html("First &amp; one", "v1"))
            Dim fileUrl = Pages.FileUrl("f.html", Html("Filed", "same"))
            Ui.Run(Sub()
                       Dim f = Ui.Start()
                       AddUrl(f, pages.Url & "p.html")
                       AddUrl(f, fileUrl)
                       f.btnWebSave.PerformClick()
                       Assert.Equal({"First & one", "Filed"}, {Cell(f, 0, "clmTtl"), Cell(f, 1, "clmTtl")})
                       ' The first save time is kept so the next changed save can be seen to move
                       ' it into clmDt1.
                       Dim firstSave = Cell(f, 0, "clmDt2")
                       Assert.NotEqual("", firstSave)
                       Assert.Equal(Html("First &amp; one", "v1"), File.ReadAllText(Saved(f, pages.Url & "p.html", "DatPath2")))

                       ' A changed page rotates its copies: the earlier text moves to DatPath1,
                       ' the new text goes to DatPath2, and the earlier save time moves to clmDt1.
                       pages.Serve("/p.html", Html("Second", "v2"))
                       f.btnWebSave.PerformClick()
                       Assert.Equal({"Second", firstSave}, {Cell(f, 0, "clmTtl"), Cell(f, 0, "clmDt1")})
                       Assert.Equal(Html("First &amp; one", "v1"), File.ReadAllText(Saved(f, pages.Url & "p.html", "DatPath1")))
                       Assert.Equal(Html("Second", "v2"), File.ReadAllText(Saved(f, pages.Url & "p.html", "DatPath2")))
                       ' The file page did not change, so its clmDt1 stays empty.
                       Assert.Equal("", Cell(f, 1, "clmDt1"))
                       Ui.Messages.Clear()
                       ' A third save with nothing changed reports that no updated page was found.
                       f.btnWebSave.PerformClick()
                       Assert.Equal({"更新されているWEBページはありませんでした    "}, Ui.Messages)
                   End Sub)
            ' The server's request log shows that the page was fetched with GET over HTTP/1.1.
            Assert.Contains("GET /p.html HTTP/1.1", pages.Requests)
        End Using
        clsEnv.deserialize()
        Assert.Equal("Second", clsEnv.Fields.UpdCheck_Ttl(0))
    End Sub

    <Fact>
    Public Sub PeriodicCheckMarksUpdatesNotifiesAndStops()
        Using pages As New Pages
            Ui.Run(Sub()
                       Dim f = CheckingWithUpdate(pages)
                       ' While checking runs, the button text offers to stop it, and the notice
                       ' timer is running.
                       Assert.Equal("前回WEBページ保存時からの更新チェック (停止)", f.btnUpdCheck.Text)
                       Assert.True(f.tmrUpdNotice.Enabled)
                       ' Waiting for Icon1 on the tray icon shows that the notice timer has
                       ' changed the icon.
                       Assert.True(Ui.WaitFor(Function() f.nicMain.Icon Is Ui.Field(f, "Icon1")))
                       ' The UPD status is stored in the settings as well as shown in the grid.
                       Assert.Equal("UPD", clsEnv.Fields.UpdCheck_Sts(0))
                       ' Checking reports; only saving replaces the copy.
                       Assert.Contains("old", File.ReadAllText(Saved(f, pages.Url & "p.html", "DatPath2")))
                       ' Stopping turns off both the check timer and the notice timer and clears
                       ' the row's status.
                       f.btnUpdCheck.PerformClick()
                       Assert.Equal("前回WEBページ保存時からの更新チェック (開始)", f.btnUpdCheck.Text)
                       Assert.False(f.tmrUpdCheck.Enabled Or f.tmrUpdNotice.Enabled)
                       Assert.Equal("", Cell(f, 0, "clmSts"))
                   End Sub)
            ' With the start-up option on, checking starts by itself.
            clsEnv.Fields.Notice_Auto = True
            ' Written so the next start reads the option.
            clsEnv.serialize()
            Ui.Run(Sub()
                       Dim f = Ui.Start()
                       ' No button is pressed in this run; the status must still become UPD.
                       Assert.True(Ui.WaitFor(Function() Cell(f, 0, "clmSts") = "UPD"))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AcknowledgingNoticesStopsTheBlinkAndClearsStatuses()
        Using pages As New Pages
            Ui.Run(Sub()
                       Dim f = CheckingWithUpdate(pages)
                       ' Acknowledging stops only the notice: the icon goes back to Icon0 and
                       ' statuses clear, while the check timer keeps running.
                       f.chkNoticeOff.PerformClick()
                       Assert.False(f.tmrUpdNotice.Enabled)
                       Assert.Same(Ui.Field(f, "Icon0"), f.nicMain.Icon)
                       Assert.Equal("", Cell(f, 0, "clmSts"))
                       Assert.True(f.tmrUpdCheck.Enabled)
                   End Sub)
        End Using
        clsEnv.deserialize()
        ' The cleared status is stored as a single empty entry.
        Assert.Equal({""}, clsEnv.Fields.UpdCheck_Sts)
    End Sub

    <Fact>
    Public Sub NotificationOptionsAndIntervalAreKept()
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   ' The option boxes are changed through Checked alone; the reload after the run
                   ' shows each change was stored without an OK button.
                   f.chkNotice_Beep.Checked = False
                   f.chkNotice_Icon.Checked = False
                   f.chkNotice_Ball.Checked = False
                   f.chkNotice_Auto.Checked = True
                   Ui.Messages.Clear()
                   f.txtUpdCheck_Interval.Text = "0"
                   ' ValidateChildren runs the box's validation as leaving the box would.
                   f.ValidateChildren()
                   ' A zero interval is refused with a message, and the box goes back to 300.
                   Assert.Equal({"更新チェック間隔(秒)は1秒以上を入力してください    "}, Ui.Messages)
                   Assert.Equal("300", f.txtUpdCheck_Interval.Text)
                   f.txtUpdCheck_Interval.Text = "10s"
                   f.ValidateChildren()
                   ' 10s is accepted and reduced to its digits, 10, which is the value stored.
                   Assert.Equal("10", f.txtUpdCheck_Interval.Text)
               End Sub)
        clsEnv.deserialize()
        Assert.Equal({False, False, False, True}, {clsEnv.Fields.Notice_Beep, clsEnv.Fields.Notice_Icon, clsEnv.Fields.Notice_Ball, clsEnv.Fields.Notice_Auto})
        Assert.Equal(10, clsEnv.Fields.UpdCheck_Interval)
    End Sub

    <Fact>
    Public Sub SummariesOfSelectedAndAllRowsAreWrittenToTheChosenFile()
        Dim a = Pages.FileUrl("a.html", Html("Page A", "a-old"))
        Dim b = Pages.FileUrl("b.html", Html("Page B", "b-old"))
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   AddUrl(f, a)
                   AddUrl(f, b)
                   ' Each page is saved, rewritten and saved again, so every row has two copies
                   ' and a difference to summarize.
                   f.btnWebSave.PerformClick()
                   Pages.FileUrl("a.html", Html("Page A", "a-new"))
                   Pages.FileUrl("b.html", Html("Page B", "b-new"))
                   f.btnWebSave.PerformClick()
                   ' The save dialog opens on the last path; the user saves there.
                   Ui.OnDialog = Sub(d) DirectCast(d.AcceptButton, Button).PerformClick()
                   ' The dialog opens on DifOut_Path, so setting it before each click chooses
                   ' where that summary is written.
                   clsEnv.Fields.DifOut_Path = Ui.Dir & "Tmp/sel.txt"
                   f.dgvList.ClearSelection()
                   ' Only row 1, page B, is selected, so the selected-rows summary must not
                   ' mention A.
                   f.dgvList.Rows(1).Cells("clmTtl").Selected = True
                   f.btnWriteDifSel.PerformClick()
                   clsEnv.Fields.DifOut_Path = Ui.Dir & "Tmp/all.txt"
                   f.btnWriteDifAll.PerformClick()
               End Sub)
        ' Both summaries are read as Shift-JIS, the encoding they are written in.
        Dim sjis = Encoding.GetEncoding("shift_jis")
        Dim sel = File.ReadAllText(Ui.Dir & "Tmp/sel.txt", sjis)
        ' Each row's block starts with --URL:, followed by the name line and a description line
        ' ending in ..., all after the header.
        Assert.StartsWith("--HEADER--" & vbCrLf & "--URL:" & b & vbCrLf & " 名前:Page B" & vbCrLf & " 説明:b-new..." & vbCrLf, sel)
        Assert.EndsWith("現在" & vbCrLf & "--FOOTER--" & vbCrLf, sel)
        Assert.DoesNotContain(a, sel)
        Dim all = File.ReadAllText(Ui.Dir & "Tmp/all.txt", sjis)
        Assert.Contains("--URL:" & a & vbCrLf & " 名前:Page A" & vbCrLf & " 説明:a-new...", all)
        Assert.Contains("--URL:" & b, all)
        ' DifOut_Path is left at the last path written to.
        Assert.Equal(Ui.Dir & "Tmp/all.txt", clsEnv.Fields.DifOut_Path)
    End Sub

    <Fact>
    Public Sub SummaryFormatIsSaved()
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   Ui.Messages.Clear()
                   Ui.OnDialog = Sub(d)
                                     Dim fmt = DirectCast(d, frmDifFmt)
                                     ' The format dialog first shows the default header; the first
                                     ' length is typed with letters after the digits.
                                     Assert.Equal("--HEADER--", fmt.txtHeader.Text)
                                     fmt.txtHeader.Text = "H"
                                     fmt.txtUrlInfo.Text = "%URL% %DIF%"
                                     fmt.txtFooter.Text = "F"
                                     fmt.txtLength1.Text = "12abc"
                                     fmt.txtLength2.Text = "34"
                                     fmt.btnOK.PerformClick()
                                 End Sub
                   f.btnDifFmt.PerformClick()
                   Assert.Equal({"設定しました      "}, Ui.Messages)
               End Sub)
        clsEnv.deserialize()
        ' 12abc is stored as 12, and all five values survive the reload.
        Assert.Equal({"H", "%URL% %DIF%", "F", "12", "34"}, {clsEnv.Fields.DifFmt_Header, clsEnv.Fields.DifFmt_UrlInfo, clsEnv.Fields.DifFmt_Footer, CStr(clsEnv.Fields.DifFmt_Length1), CStr(clsEnv.Fields.DifFmt_Length2)})
    End Sub

    <Fact>
    Public Sub CheckConditionIsSetPreviewedAndConfirmedWhenUnsaved()
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   AddUrl(f, "http://a.example/")
                   ' The right click makes row 0 the row the popup's set item acts on.
                   RightClick(f, 0)
                   Ui.Messages.Clear()
                   Ui.OnDialog = Sub(d)
                                     Dim c = DirectCast(d, frmCheckSet)
                                     c.chkTtl.Checked = True
                                     c.txtTNo.Text = "2"
                                     c.rdoBSt.Checked = True
                                     c.txtBSt.Text = "END"
                                     c.chkBXx.Checked = True
                                     ' btnText opens the text view with the condition as set so
                                     ' far, before OK stores it.
                                     c.btnText.PerformClick()
                                     c.btnOK.PerformClick()
                                 End Sub
                   f.mnuPopupSet.PerformClick()
                   ' The condition is stored as seven tab-separated fields, the last being END.
                   Dim condition = vbTab & "1" & vbTab & "1" & vbTab & vbTab & "2" & vbTab & "2" & vbTab & "END"
                   Assert.Equal(condition, Cell(f, 0, "clmEnv"))
                   ' The text view opened by btnText received the same condition.
                   Assert.Equal(condition, Ui.Opened(Of frmTextDsp).EnvDat)
                   ' Closing with a change unsaved asks first; No keeps the dialog open.
                   Ui.OnDialog = Sub(d)
                                     Dim c = DirectCast(d, frmCheckSet)
                                     ' Reopening the dialog shows the choices saved before.
                                     Assert.True(c.rdoBSt.Checked And c.chkBXx.Checked)
                                     c.chkTtl.Checked = False
                                     Ui.Answer = DialogResult.No
                                     c.Close()
                                     Assert.True(c.Visible)
                                     Ui.Answer = DialogResult.Yes
                                     ' Yes closes the dialog without saving, so the cell below
                                     ' keeps the earlier condition.
                                     c.Close()
                                 End Sub
                   f.mnuPopupSet.PerformClick()
                   Assert.Equal(condition, Cell(f, 0, "clmEnv"))
                   ' The unsaved-change question is asked once for each Close, hence its two
                   ' copies after the confirmation of the first setting.
                   Assert.Equal({"設定しました      ", "設定を保存せず終了しますが宜しいですか？        ", "設定を保存せず終了しますが宜しいですか？        "}, Ui.Messages)
               End Sub)
        clsEnv.deserialize()
        ' The first setting is also kept in the stored settings.
        Assert.Equal(vbTab & "1" & vbTab & "1" & vbTab & vbTab & "2" & vbTab & "2" & vbTab & "END", clsEnv.Fields.UpdCheck_Env(0))
    End Sub

    <Fact>
    Public Sub TextViewShowsThePageLinesWithTheCheckedRangeMarked()
        Dim url = Pages.FileUrl("t.html", Html("T", "one", "two", "three", "4"))
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   AddUrl(f, url)
                   ' Writing the cell directly skips the condition dialog; with this condition the
                   ' second and third lines are marked.
                   f.dgvList.Rows(0).Cells("clmEnv").Value = vbTab & vbTab & "1" & vbTab & vbTab & "2" & vbTab & vbTab & "3"
                   RightClick(f, 0)
                   f.mnuPopupTxt.PerformClick()
                   Dim t = Ui.Opened(Of frmTextDsp)()
                   ' The text view fills its grid after it opens, so the row count is polled.
                   Assert.True(Ui.WaitFor(Function() t.dgvTEXT.Rows.Count = 4))
                   Dim lines = t.dgvTEXT.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("clmTXT").Value)).ToArray()
                   Assert.Equal({"one", "two", "three", "4"}, lines)
                   ' A marked line is one whose first cell has a LightSkyBlue background.
                   Dim marked = t.dgvTEXT.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Style.BackColor = Color.LightSkyBlue).ToArray()
                   Assert.Equal({False, True, True, False}, marked)
                   ' A range of one character, the last line to the end, is marked too.
                   f.dgvList.Rows(0).Cells("clmEnv").Value = vbTab & vbTab & "1" & vbTab & vbTab & "4" & vbTab & vbTab & "0"
                   f.mnuPopupTxt.PerformClick()
                   t = Ui.Opened(Of frmTextDsp)()
                   Assert.True(Ui.WaitFor(Function() t.dgvTEXT.Rows.Count = 4))
                   marked = t.dgvTEXT.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Style.BackColor = Color.LightSkyBlue).ToArray()
                   Assert.Equal({False, False, False, True}, marked)
               End Sub)
    End Sub

    <Fact>
    Public Sub DiffWindowsShowChangedAddedAndRemovedLines()
        Dim lines = Enumerable.Range(1, 30).Select(Function(i) "line " & i).ToList()
        Dim url = Pages.FileUrl("d.html", Html("D", lines.ToArray()))
        lines(2) = "line three"
        lines.RemoveAt(14)
        lines.Insert(27, "added line")
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   AddUrl(f, url)
                   ' Two saves give an old and a new copy for the first diff window to compare.
                   f.btnWebSave.PerformClick()
                   Pages.FileUrl("d.html", Html("D", lines.ToArray()))
                   f.btnWebSave.PerformClick()
                   RightClick(f, 0)
                   f.mnuPopupDif1.PerformClick()
                   Dim d = Ui.Opened(Of frmTextDiff)()
                   Assert.True(Ui.WaitFor(Function() d.dgvCOMP.Rows.Count > 0))
                   ' Only visible rows are read; with the differences-only setting on, those are
                   ' the changed rows.
                   Dim shown = d.dgvCOMP.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) r.Cells("clmUPD").Value & ":" & r.Cells("clmOLD").Value & ":" & r.Cells("clmNEW").Value).ToArray()
                   ' The three changes give one row each: an update, a deletion and an addition.
                   Assert.Equal({"UPD:line 3:line three", "DEL:line 15:", "ADD::added line"}, shown)
                   ' The "differences only" filter is a setting; off, every line shows.
                   d.chkDiffNomi.Checked = False
                   ' With the filter off, every row in the grid is visible.
                   Assert.Equal(d.dgvCOMP.Rows.Count, d.dgvCOMP.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Visible))
                   ' Unchecking the box writes DiffNomi to the settings directly.
                   Assert.False(clsEnv.Fields.DiffNomi)

                   ' The latest copy against the live page, which has not changed since.
                   Ui.Messages.Clear()
                   f.mnuPopupDif2.PerformClick()
                   Dim live = Ui.Opened(Of frmTextDiff)()
                   ' The second diff opens its own window instead of reusing the first.
                   Assert.NotSame(d, live)
                   Assert.True(Ui.WaitFor(Function() Ui.Messages.Count > 0))
                   ' The copy matches the live file, so the comparison reports no difference.
                   Assert.Equal({"差分はありません        "}, Ui.Messages)
                   ' All 30 lines are still listed as rows.
                   Assert.Equal(30, live.dgvCOMP.Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpeningAPageInTheBrowserReportsWhatTheSystemCannotOpen()
        ' Mono's shell opener fails on every URL here, so the program reports the error for the row's page.
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   AddUrl(f, "http://a.example/")
                   Ui.Messages.Clear()
                   f.mnuWebPage.PerformClick()
                   f.stsRalroLin.PerformClick()
                   ' Neither of these two items gives a message.
                   Assert.Empty(Ui.Messages)
                   RightClick(f, 0)
                   f.mnuPopupWeb.PerformClick()
                   ' The popup's web item gives exactly one message, a system error that names its
                   ' handler.
                   Assert.StartsWith("<System Error>" & vbCrLf & "ObdaVex.frmMain.mnuPopupWeb_Click", Assert.Single(Ui.Messages))
               End Sub, allowSystemError:=True)
        ' The trace log keeps the error with its stack trace.
        Assert.Matches("ObdaVex\.frmMain\.mnuPopupWeb_Click\r?\n .*Exception: .*\r?\n +at ", File.ReadAllText(Ui.Dir & "Trace.log"))
    End Sub

    <Fact>
    Public Sub OtherSettingsSetTheProxyAndReportUnreachablePagesAsDeleted()
        Using proxy As New Pages
            proxy.Serve("/page.html", Html("Via proxy", "x"))
            Ui.Run(Sub()
                       Dim f = Ui.Start()
                       Ui.OnDialog = Sub(d)
                                         Dim s = DirectCast(d, frmSetting)
                                         s.txtProxy.Text = proxy.Url.Substring("http://".Length).TrimEnd("/"c)
                                         ' With this option a page that cannot be fetched is
                                         ' reported as deleted.
                                         s.chkErrDel.Checked = True
                                         s.btnOK.PerformClick()
                                     End Sub
                       f.stsSetting.PerformClick()
                       ' The .invalid domain never resolves, so a title for this page can only
                       ' have come through the proxy.
                       AddUrl(f, "http://site.invalid/page.html")
                       f.btnWebSave.PerformClick()
                       Assert.Equal("Via proxy", Cell(f, 0, "clmTtl"))
                       proxy.Served.Clear()
                       f.btnWebSave.PerformClick()
                       ' Once the proxy stops serving the page, the failed fetch leaves clmDt2
                       ' empty.
                       Assert.Equal("", Cell(f, 0, "clmDt2"))
                   End Sub)
            ' The proxy's request line carries the full URL, as requests sent through a proxy do.
            Assert.Contains("GET http://site.invalid/page.html HTTP/1.1", proxy.Requests)
        End Using
        clsEnv.deserialize()
        Assert.True(clsEnv.Fields.WebErrDel)
    End Sub

    <Fact>
    Public Sub TrayIconRestoresTheWindowAndShowsTheVersion()
        Ui.Run(Sub()
                   Dim f = Ui.Start()
                   ' Hidden (minimizing hides it, where a window manager can minimize), a left click restores it.
                   f.Visible = False
                   ' A left click on the tray icon shows the hidden window again, in the normal
                   ' state.
                   Ui.Invoke(f, "nicMain_MouseClick", f.nicMain, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Assert.True(f.Visible)
                   Assert.Equal(FormWindowState.Normal, f.WindowState)
                   Ui.Messages.Clear()
                   f.mnuVersion.PerformClick()
                   ' The version item gives one message starting with the title and Ver.
                   Assert.StartsWith(clsMain.ProgTitle & " Ver.", Assert.Single(Ui.Messages))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitSavesWindowSizeAndColumnWidths()
        ' A first start through Ui starts the trial, so the real run below only warns of its end.
        Ui.Run(Sub() Ui.Start())
        ' The real program: the trial's warning, then the main window closed.
        Program.Run(clsMain.ProgTitle, Program.MainTitle)
        ' Closing writes the form's and the grid's settings files, holding the window width of 825
        ' and a column width of 200.
        Assert.Contains("<Width>825</Width>", File.ReadAllText(Ui.Dir & "Env/FormInfo_ObdaVex_frmMain.xml"))
        Assert.Contains("<string>200</string>", File.ReadAllText(Ui.Dir & "Env/FormInfo_ObdaVex_dgvList.xml"))
        ' The end marker shows that the program reached its normal exit.
        Assert.Contains("ObdaVex.frmMain-----E N D-----", File.ReadAllText(Ui.Dir & "Trace.log"))
    End Sub
End Class
