''' <summary>
''' A window that downloads the page at DspUrl, converts it to display text and lists it line by
''' line in a numbered grid, tinting the rows that match an extracted part of the page. Load
''' restores the saved window geometry, clears the grid and starts tmrInit. The timer tick then does
''' the slow work: it fetches and converts the data through frmMain and fills the grid. EnvDat
''' supplies tab-separated settings that decide whether rows are highlighted. FormClosed saves the
''' geometry again, and every handler sends its failures to SystemError.
''' </summary>
Public Class frmTextDsp
    Public DspUrl As String
    Public EnvDat As String

    ''' <summary>
    ''' ロード時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmTextDsp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ClassNm As String
        Dim FncNm As String

        ' Frame 0 of a fresh stack trace is this method itself, so ClassNm and FncNm name the
        ' current class and handler for the trace log and error text.
        With New System.Diagnostics.StackTrace(False)
            ClassNm = .GetFrame(0).GetMethod.ReflectedType.FullName
            FncNm = .GetFrame(0).GetMethod.Name
        End With

        Try
            WriteTraceLog(ClassNm & "-----START-----", Nothing)

            'フォームの位置，大きさを復元する
            With New clsFormInfo
                Dim Left As Integer
                Dim Top As Integer
                Dim Width As Integer
                Dim Height As Integer
                Dim WindowState As FormWindowState
                ' The values come back through ByRef arguments and are applied in one step,
                ' including the window state.
                .ReadFromSize(Me.Name, Left, Top, Width, Height, WindowState)
                Me.Left = Left
                Me.Top = Top
                Me.Width = Width
                Me.Height = Height
                Me.WindowState = WindowState
            End With
            ' The tick handler addresses rows by their index after each Rows.Add, so the grid must
            ' start empty.
            dgvTEXT.Rows.Clear()

            stsLabel1.Text = "読み込み中..."
            ' The download is left to the timer tick, so the form can appear and show the loading
            ' text before the blocking fetch starts.
            tmrInit.Enabled = True
        Catch ex As Exception
            SystemError(ClassNm & "." & FncNm, ex)
        End Try
    End Sub

    ''' <summary>
    ''' 起動時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmrInit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInit.Tick
        Dim ClassNm As String
        Dim FncNm As String

        With New System.Diagnostics.StackTrace(False)
            ClassNm = .GetFrame(0).GetMethod.ReflectedType.FullName
            FncNm = .GetFrame(0).GetMethod.Name
        End With

        Try
            Dim BinDat() As Byte
            Dim DspTextAll As String
            Dim DspTextAry() As String
            Dim FromRowNo As Integer
            Dim ToRowNo As Integer
            Dim sBinToText As String
            Dim EnvDatAry() As String
            Dim sChkEnv As String
            Dim sChkWebStr As String
            Dim FindPos As Integer
            Dim NewRow As Integer
            Dim RowIdx As Integer
            Dim ColIdx As Integer

            Try
                ' Switching the timer off first makes the tick run only once.
                tmrInit.Enabled = False
                stsLabel1.Text = "読み込み中..."
                stsProgress.Value = 5

                DspTextAll = ""
                sBinToText = ""

                BinDat = My.Forms.frmMain.GetWebPage(DspUrl)

                stsProgress.Value = 40
                ' DoEvents lets the status bar repaint between the blocking stages.
                Application.DoEvents()

                ' A value of -1 means no row is tinted, because RowIdx never goes below zero.
                FromRowNo = -1
                ToRowNo = -1
                If BinDat.Length > 0 Then
                    DspTextAll = My.Forms.frmMain.BinToText(BinDat)
                    sBinToText = DspTextAll

                    If DspTextAll <> "" Then
                        DspTextAll = My.Forms.frmMain.GetDspText(DspTextAll)
                    End If

                    'Target1\t
                    'Target2\t\t
                    'Target3
                    '\t無視文字列==0
                    '\t判定文字列1\t判定文字列2
                    '\t抽出前文字列１\t抽出前文字列２\t抽出後文字列１\t抽出後文字列２          ==\t5
                    EnvDatAry = Split(EnvDat & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)
                    sChkEnv = EnvDatAry(0) & vbTab & vbTab & EnvDatAry(2) & vbTab & EnvDatAry(3) & vbTab & EnvDatAry(4) & vbTab & EnvDatAry(5) & vbTab & EnvDatAry(6)
                    sChkWebStr = ""
                    My.Forms.frmMain.GetChkWebStr(sBinToText, sChkWebStr, sChkEnv)

                    ' Highlighting runs only when field 0 is empty, field 2 is set and there is
                    ' extracted text. This is the case the sample layout above marks as an ignore
                    ' string of 0.
                    If EnvDatAry(0) = "" And EnvDatAry(2) <> "" And sBinToText.Length > 0 Then
                        ' A trailing CRLF is removed so it cannot add an extra row to the range or
                        ' stop the match.
                        If sBinToText.Length >= 2 AndAlso sBinToText.Substring(sBinToText.Length - 2) = vbCrLf Then
                            sBinToText = sBinToText.Substring(0, sBinToText.Length - 2)
                        End If

                        FindPos = DspTextAll.IndexOf(sBinToText)

                        If FindPos >= 0 Then
                            NewRow = -1
                            FromRowNo = 0
                            ToRowNo = 0

                            ' This loop counts the CRLFs that come before the match, which gives
                            ' the zero-based row of its first line. For example, in "a·b·c·d" with
                            ' CRLFs at 1, 4 and 7 and a match at 3, one break counts, so FromRowNo
                            ' is 1.
                            Do
                                NewRow = DspTextAll.IndexOf(vbCrLf, NewRow + 1)

                                If NewRow < 0 OrElse NewRow > FindPos Then
                                    Exit Do
                                End If

                                FromRowNo = FromRowNo + 1
                                ToRowNo = FromRowNo

                            Loop

                            NewRow = -1
                            ' Each CRLF inside the matched text adds one row. A match "b·c" holds
                            ' one break, so ToRowNo becomes 2 and rows b and c are tinted.
                            Do
                                NewRow = sBinToText.IndexOf(vbCrLf, NewRow + 1)

                                If NewRow < 0 Then
                                    Exit Do
                                End If

                                ToRowNo = ToRowNo + 1

                            Loop

                        End If
                    End If

                End If

                stsProgress.Value = 80
                Application.DoEvents()

                ' When the text ends with CRLF, Split leaves an empty last element. The check on
                ' the next line skips it, and empty text therefore adds no rows.
                DspTextAry = Split(DspTextAll, vbCrLf)
                For RowIdx = 0 To DspTextAry.Length - 1
                    If RowIdx = DspTextAry.Length - 1 And DspTextAry(RowIdx) = "" Then Exit For
                    dgvTEXT.Rows.Add()
                    ' Row numbers shown in the grid start at one, while RowIdx starts at zero.
                    dgvTEXT.Rows(RowIdx).Cells("clmNO").Value = RowIdx + 1
                    dgvTEXT.Rows(RowIdx).Cells("clmTXT").Value = DspTextAry(RowIdx)

                    ' The range is inclusive, and every cell of a matched row gets the colour.
                    If RowIdx >= FromRowNo And RowIdx <= ToRowNo Then
                        For ColIdx = 0 To dgvTEXT.ColumnCount - 1
                            With dgvTEXT.Rows(RowIdx)
                                .Cells(ColIdx).Style.BackColor = Color.LightSkyBlue
                            End With
                        Next
                    End If
                Next

                stsProgress.Value = 100
                Application.DoEvents()

            Catch ex As Exception
                ' The inner handler reports the error, and the outer Finally still resets the
                ' status bar whether or not the tick failed.
                SystemError(ClassNm & "." & FncNm, ex)
            End Try

        Finally
            stsLabel1.Text = ""
            stsProgress.Value = 0

        End Try

    End Sub

    ''' <summary>
    ''' 画面クローズ時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmTextDsp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim ClassNm As String
        Dim FncNm As String

        With New System.Diagnostics.StackTrace(False)
            ClassNm = .GetFrame(0).GetMethod.ReflectedType.FullName
            FncNm = .GetFrame(0).GetMethod.Name
        End With

        Try
            'フォームの位置，大きさを保存する
            With New clsFormInfo
                ' This saves what Load restores, keyed by the form name.
                .SaveFromSize(Me.Name, Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)
            End With

            WriteTraceLog(ClassNm & "-----E N D-----", Nothing)

        Catch ex As Exception
            SystemError(ClassNm & "." & FncNm, ex)
        End Try
    End Sub

    Private Sub stsBar_Layout(sender As Object, e As LayoutEventArgs) Handles stsBar.Layout
        Try
            ' The progress bar takes the width the two labels leave free, less a 30-pixel margin.
            stsProgress.Width = stsBar.Width - stsLabel1.Width - stsLabel2.Width - 30
        Catch ex As Exception
            ' Layout runs often, so errors here are only logged and no message box is shown.
            SystemError(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' システムエラー処理
    ''' </summary>
    ''' <param name="funcnm">処理名</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <remarks></remarks>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception)
        ' This overload always shows the message box.
        SystemError(funcnm, ex, True)
    End Sub

    ''' <summary>
    ''' システムエラー処理
    ''' </summary>
    ''' <param name="funcnm">処理名</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <param name="dsp">メッセージを表示するか</param>
    ''' <remarks></remarks>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception, ByVal dsp As Boolean)
        Try
            WriteTraceLog(funcnm, ex)
            If dsp = True Then
                ' Any failure while logging or showing the message is caught and ignored, so error
                ' reporting never throws back into the handler that called it.
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex2 As Exception
        End Try
    End Sub

End Class
