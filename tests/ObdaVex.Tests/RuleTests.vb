Imports System.IO
Imports System.Text

''' <summary>The rules the jobs rest on, each run in the main window once the licence check has passed.</summary>
Public Class RuleTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Ui.Reset clears the folders, settings, licence
    ''' and message log before every test.
    ''' </summary>
    Public Sub New()
        Ui.Reset()
    End Sub

    ''' <summary>
    ''' Ui.Start returns only once the delayed start has run, and Reset leaves no licence, so Ui's
    ''' modal handler starts the trial and the job gets a main window past the licence check.
    ''' </summary>
    Private Shared Sub InMain(job As Action(Of frmMain))
        Ui.Run(Sub() job(Ui.Start()))
    End Sub

    <Fact>
    Public Sub WebDifCheckReportsAddedUpdatedDeletedOrNothing()
        Dim page = "<html><head><title>One</title></head><body>body<br>text</body></html>"
        Dim url = Pages.FileUrl("w.html", page)
        ' WebDifCheck is reached by reflection, with 0, the received page as UTF-8 bytes and the
        ' env string.
        Dim check = Function(f As frmMain, received As String, env As String) CStr(Ui.Invoke(f, "WebDifCheck", 0, Encoding.UTF8.GetBytes(received), env))
        InMain(Sub(f)
                   f.txtAddUrl.Text = url
                   f.btnAddUrl.PerformClick()
                   ' Until the row has been saved, any page with content counts as added, and an
                   ' empty one reports nothing.
                   Assert.Equal("ADD", check(f, page, Nothing))
                   Assert.Equal("", check(f, "", Nothing))
                   f.btnWebSave.PerformClick()
                   Assert.Equal("", check(f, page, Nothing))
                   Assert.Equal("UPD", check(f, page.Replace("text", "changed"), Nothing))
                   ' The row's condition (the display text) leaves the title out; saving compares the whole page.
                   Assert.Equal("", check(f, page.Replace("One", "Two"), Nothing))
                   ' With env "1", GetChkWebStr passes the whole pages through unchanged, so the
                   ' title change now counts.
                   Assert.Equal("UPD", check(f, page.Replace("One", "Two"), "1"))
                   Assert.Equal("", check(f, "", Nothing))
                   ' An empty page after a save reports nothing unless WebErrDel is set, and then
                   ' it reports DEL.
                   clsEnv.Fields.WebErrDel = True
                   Assert.Equal("DEL", check(f, "", Nothing))
                   ' A copy left on disk does not count once the row has no save date.
                   f.dgvList.Rows(0).Cells("clmDt2").Value = ""
                   Assert.Equal("ADD", check(f, page, Nothing))
               End Sub)
    End Sub

    <Fact>
    Public Sub GetChkWebStrTakesTheTitleAndRangesByLineOrKey()
        Dim oldPage = "<title>Old title</title>L1<br>L2<br>L3<br>L4<br>L5"
        Dim newPage = "<title>New title</title>M1<br>L2<br>M3<br>L4<br>M5"
        ' GetChkWebStr rewrites its first two arguments, so copies are passed and read back after
        ' the call.
        Dim range = Function(f As frmMain, env As String) As String()
                        Dim o = oldPage, n = newPage
                        f.GetChkWebStr(o, n, env)
                        Return {o, n}
                    End Function
        Dim crlf = vbCrLf
        InMain(Sub(f)
                   Assert.Equal({"L2" & crlf & "L3" & crlf & "L4" & crlf, "L2" & crlf & "M3" & crlf & "L4" & crlf}, range(f, vbTab & vbTab & "1" & vbTab & vbTab & "2" & vbTab & vbTab & "4"))
                   ' With field 3 as "1", fields 4 and 6 are start and end keys, and "1" in fields
                   ' 3 and 5 keeps the key lines themselves.
                   Assert.Equal({"L2" & crlf & "L3" & crlf & "L4", "L2" & crlf & "M3" & crlf & "L4"}, range(f, vbTab & vbTab & "1" & vbTab & "1" & vbTab & "L2" & vbTab & "1" & vbTab & "L4"))
                   ' With "2" in those fields, the key lines are left out, leaving only the line
                   ' breaks around L3.
                   Assert.Equal({crlf & "L3" & crlf, crlf & "M3" & crlf}, range(f, vbTab & vbTab & "1" & vbTab & "2" & vbTab & "L2" & vbTab & "2" & vbTab & "L4"))
                   ' A start key that is missing leaves an empty range; one missing end key runs to the end.
                   Assert.Equal({"L3" & crlf & "L4" & crlf & "L5", ""}, range(f, vbTab & vbTab & "1" & vbTab & "1" & vbTab & "L3" & vbTab & "1" & vbTab & "XX"))
                   ' Field 1 as "1" reduces each page to its title.
                   Assert.Equal({"Old title", "New title"}, range(f, vbTab & "1" & vbTab & vbTab & vbTab & vbTab & vbTab))
                   Assert.Equal({"", ""}, range(f, vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
                   ' A single "1" returns both pages whole.
                   Assert.Equal({oldPage, newPage}, range(f, "1"))
               End Sub)
    End Sub

    <Fact>
    Public Sub GetDspTextTurnsHtmlIntoDisplayLines()
        Dim html = "<html><head><title>T</title><style>p{x}</style><script>var a=1;</script></head>" & vbLf &
                   "<body><!-- note --><H1 class=x>Head</h1>a&amp;b&nbsp;c<br>" & vbLf & "  next" & vbTab & "  line<br />" &
                   "<table><tr><td>x</td><td>y</td></tr></table><pre>p1" & vbLf & "p2</pre>tail</body></html>"
        InMain(Sub(f)
                   ' Head, style, script and comments are dropped and entities decoded. Runs of
                   ' spaces collapse, br and block ends break lines, and table cells join with a
                   ' space. Pre keeps its line feed, but no break follows </pre>, which gives
                   ' "p2tail".
                   Assert.Equal(String.Join(vbCrLf, "Head", "a&b c", "next line", "x y", "p1", "p2tail"), f.GetDspText(html))
                   Assert.Equal("", f.GetDspText(""))
               End Sub)
    End Sub

    <Fact>
    Public Sub GetTtlTextTakesTheDecodedTitle()
        InMain(Sub(f)
                   ' Tag case, attributes and the space before > don't matter, and entities in the
                   ' title are decoded.
                   Assert.Equal("Hello & you", f.GetTtlText("<html><TITLE lang=ja>Hello &amp; you</TITLE ><body>x</body>"))
                   Assert.Equal("", f.GetTtlText("<html><body>no title</body></html>"))
                   ' An unclosed title takes the 11 characters after it.
                   Assert.Equal("0123456789A", f.GetTtlText("<title>0123456789ABCDEF"))
               End Sub)
    End Sub

    <Fact>
    Public Sub HttpToLocalPathGivesOneFileAUrl()
        InMain(Sub(f)
                   Dim local = Function(url As String) CStr(Ui.Invoke(f, "HttpToLocalPath", url, "D"))
                   ' The host and path become folders under the given root, and a path ending in a
                   ' folder gets ".html" as its file name.
                   Assert.Equal("D\a.example\dir\.html", local("http://a.example/dir/"))
                   Assert.Equal("D\a.example\dir\page\.html", local("https://a.example/dir/page"))
                   ' The query's ? and & become _.
                   Assert.Equal("D\a.example\p_x=1_y=2\.html", local("http://a.example/p?x=1&y=2"))
                   Assert.Equal("D\a.example\a b.html", local("http://a.example/a%20b.html"))
                   Assert.Equal("D\x\y.htm", local("file:///C:/x/y.htm"))
                   ' Here the segment "q_" plus 40 k's is 42 characters. It is cut to its first 33
                   ' characters and "..." is added.
                   Assert.Equal("D\a.example\q_" & New String("k"c, 31) & "...", local("http://a.example/q?" & New String("k"c, 40)))
               End Sub)
    End Sub

    <Fact>
    Public Sub PagesInJapaneseEncodingsReadAsText()
        Dim html = "<html><head><title>更新情報</title></head><body><h1>お知らせ</h1>本日は晴天なり。新しい製品を発表しました。詳しくは下記をご覧ください。</body></html>"
        InMain(Sub(f)
                   ' No encoding is passed, so BinToText has to tell each of the four apart from
                   ' the bytes alone.
                   For Each name In {"shift_jis", "euc-jp", "iso-2022-jp", "utf-8"}
                       Assert.Equal(html, f.BinToText(Encoding.GetEncoding(name).GetBytes(html)))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub LicCheckRefusesWithoutLicenceOrTrial()
        ' This runs outside InMain, so no licence dialog opens. An empty trial date and a file
        ' that is no licence both fail, and nothing is marked licensed.
        clsEnv.Fields.EvaDate = ""
        Assert.False(clsLicense.LicCheck())
        File.WriteAllText(Ui.Dir & "License.dat", "***not-a-licence")
        Assert.False(clsLicense.LicCheck())
        Assert.False(clsLicense.LicAlready)
    End Sub
End Class
