' A settings dialog that turns a tab-separated settings string (EnvDat) into check boxes, radio
' buttons and text boxes, then rebuilds the string from the controls. Load parses the incoming
' string and then clears it, so after the form closes EnvDat is empty unless OK was clicked.
' GetEnvData is the single encoder: it serves the OK button, the unsaved-change check on closing,
' and the string handed to frmTextDsp. EnvOrg holds the encoded state taken at the end of Load,
' and closing prompts when the live state differs from it.
Imports System
Imports System.diagnostics
Imports ObdaVex.modLog
Imports ObdaVex.clsMain

Public Class frmCheckSet


    ''' <summary>
    ''' Handed on to frmTextDsp and also appended to that window's title.
    ''' </summary>
    Public DspUrl As String
    ''' <summary>
    ''' Input and output of the dialog: read once in Load, then cleared, and written back only by
    ''' btnOK_Click.
    ''' </summary>
    Public EnvDat As String
    ''' <summary>
    ''' Snapshot of GetEnvData taken after Load has set every control, so closing without edits
    ''' raises no prompt.
    ''' </summary>
    Public EnvOrg As String


    Private Sub frmCheckSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim className As String
        Dim methodName As String
        ' Frame 0 is this method itself, so className and methodName name the running handler in
        ' trace and error logs.
        Dim st As StackTrace = New StackTrace(False)
        className = st.GetFrame(0).GetMethod.ReflectedType.FullName
        methodName = st.GetFrame(0).GetMethod.Name


        Try
            Call WriteTraceLog(className & "-----START-----", Nothing)

            Dim ss As String()

            ' Six extra tabs make Split return at least seven elements, so ss(0) to ss(6) exist
            ' even when EnvDat is empty or short; an empty EnvDat yields seven empty fields and
            ' therefore the defaults below.
            ss = Split(EnvDat & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)
            EnvDat = ""


            ' Fields 5 and 6 describe the bottom section: "1" or "2" selects text mode with ss(6)
            ' as the text, and "2" also ticks chkBXx; anything else selects number mode with ss(6)
            ' as the number.
            If ss(5) = "1" Then
                rdoBSt.Checked = True
                txtBNo.Enabled = False
                txtBSt.Enabled = True
                chkBXx.Enabled = True
                txtBNo.Text = "99999999"
                txtBSt.Text = ss(6)
                chkBXx.Checked = False
            ElseIf ss(5) = "2" Then
                rdoBSt.Checked = True
                txtBNo.Enabled = False
                txtBSt.Enabled = True
                chkBXx.Enabled = True
                txtBNo.Text = "99999999"
                txtBSt.Text = ss(6)
                chkBXx.Checked = True
            Else        'ss(5) = "" or 0
                rdoBNo.Checked = True
                txtBNo.Enabled = True
                txtBSt.Enabled = False
                chkBXx.Enabled = False
                ' Val reads the leading number, so "12abc" gives 12, while "" or "abc" gives 0 and
                ' falls back to 99999999.
                If Val(ss(6)) <= 0 Then
                    txtBNo.Text = "99999999"
                Else
                    txtBNo.Text = Val(ss(6))
                End If
                chkBXx.Checked = False
            End If


            ' Fields 3 and 4 encode the top section the same way as the bottom one, but the
            ' numeric default is 1.
            If ss(3) = "1" Then
                rdoTSt.Checked = True
                txtTNo.Enabled = False
                txtTSt.Enabled = True
                chkTXx.Enabled = True
                txtTNo.Text = "1"
                txtTSt.Text = ss(4)
                chkTXx.Checked = False
            ElseIf ss(3) = "2" Then
                rdoTSt.Checked = True
                txtTNo.Enabled = False
                txtTSt.Enabled = True
                chkTXx.Enabled = True
                txtTNo.Text = "1"
                txtTSt.Text = ss(4)
                chkTXx.Checked = True
            Else        'ss(3) = "" or 0
                rdoTNo.Checked = True
                txtTNo.Enabled = True
                txtTSt.Enabled = False
                chkTXx.Enabled = False
                If Val(ss(4)) <= 0 Then
                    txtTNo.Text = "1"
                Else
                    txtTNo.Text = Val(ss(4))
                End If
                chkTXx.Checked = False
            End If

            If ss(2) = "" Then
                chkBod.Checked = False
                pnlTop.Enabled = False
                pnlBot.Enabled = False
            Else
                chkBod.Checked = True
                pnlTop.Enabled = True
                pnlBot.Enabled = True
            End If

            If ss(1) = "" Then
                chkTtl.Checked = False
            Else
                chkTtl.Checked = True
            End If

            ' Applied last because a ticked chkHtm overrides the panel state set from ss(2): both
            ' panels and the other two check boxes are then disabled.
            If ss(0) = "" Then
                chkHtm.Checked = False
                chkTtl.Enabled = True
                chkBod.Enabled = True
                If ss(2) = "" Then
                    pnlTop.Enabled = False
                    pnlBot.Enabled = False
                Else
                    pnlTop.Enabled = True
                    pnlBot.Enabled = True
                End If
            Else
                chkHtm.Checked = True
                chkTtl.Enabled = False
                chkBod.Enabled = False
                pnlTop.Enabled = False
                pnlBot.Enabled = False
            End If

            EnvOrg = GetEnvData()

        Catch ex As Exception
            Call SystemError(className & "." & methodName, ex)
        End Try

    End Sub

    Private Sub frmCheckSet_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim className As String
        Dim methodName As String
        Dim st As StackTrace = New StackTrace(False)
        className = st.GetFrame(0).GetMethod.ReflectedType.FullName
        methodName = st.GetFrame(0).GetMethod.Name

        Try

            ' GetEnvData rewrites txtTNo and txtBNo with their Val results, so a number typed as
            ' "05" compares equal after it is normalized.
            If EnvOrg <> GetEnvData() Then
                ' Answering No sets e.Cancel, which keeps the dialog open; Yes closes it with
                ' EnvDat still empty.
                If MessageBox.Show("設定を保存せず終了しますが宜しいですか？" & "        ", ProgTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                End If
            End If

        Catch ex As System.Exception
            Call SystemError(className & "." & methodName, ex)
        End Try
    End Sub


    Private Sub frmCheckSet_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Dim className As String
        Dim methodName As String
        Dim st As StackTrace = New StackTrace(False)
        className = st.GetFrame(0).GetMethod.ReflectedType.FullName
        methodName = st.GetFrame(0).GetMethod.Name


        Try
            ' 処理
            Call WriteTraceLog(className & "-----E N D-----", Nothing)
        Catch ex As Exception
            Call SystemError(className & "." & methodName, ex)
        End Try
    End Sub


    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        Dim className As String
        Dim methodName As String
        Dim st As StackTrace = New StackTrace(False)
        className = st.GetFrame(0).GetMethod.ReflectedType.FullName
        methodName = st.GetFrame(0).GetMethod.Name


        Try

            ' Setting EnvOrg to the same string stops FormClosing from prompting when Me.Close
            ' runs.
            EnvDat = GetEnvData()
            EnvOrg = EnvDat
            MessageBox.Show("設定しました      ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Me.Close()
        Catch ex As System.Exception
            Call SystemError(className & "." & methodName, ex)
        End Try
    End Sub

    Private Sub btnText_Click(sender As System.Object, e As System.EventArgs) Handles btnText.Click

        Dim className As String
        Dim methodName As String
        Dim st As StackTrace = New StackTrace(False)
        className = st.GetFrame(0).GetMethod.ReflectedType.FullName
        methodName = st.GetFrame(0).GetMethod.Name

        Try

            ' The window is shown modelessly and gets the current, possibly unsaved, control state
            ' rather than EnvDat.
            Dim fm As New frmTextDsp()
            fm.Text = btnText.Text & " - " & DspUrl
            fm.DspUrl = DspUrl
            fm.EnvDat = GetEnvData()
            fm.Show()

        Catch ex As Exception
            Call SystemError(className & "." & methodName, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds seven tab-separated fields that Load can parse back. For example, with Htm off, Ttl
    ''' and Bod on, top number "3x", and bottom text "abc" with chkBXx ticked, the result has the
    ''' fields "", "1", "1", "", "3", "2", "abc".
    ''' </summary>
    Private Function GetEnvData() As String
        Dim sEnvDat As String

        sEnvDat = ""
        If chkHtm.Checked Then
            sEnvDat = sEnvDat & "1"
        End If
        sEnvDat = sEnvDat & vbTab
        If chkTtl.Checked Then
            sEnvDat = sEnvDat & "1"
        End If
        sEnvDat = sEnvDat & vbTab
        If chkBod.Checked Then
            sEnvDat = sEnvDat & "1"
        End If
        sEnvDat = sEnvDat & vbTab
        If rdoTNo.Checked Then
            ' Writes the parsed number back to the box, so the text shown always matches the
            ' encoded value.
            txtTNo.Text = Val(txtTNo.Text)
            ' In number mode the mode field stays empty and the number goes into the next field,
            ' which Load reads as its Else branch.
            sEnvDat = sEnvDat & vbTab & Val(txtTNo.Text)
        ElseIf chkTXx.Checked Then
            sEnvDat = sEnvDat & "2" & vbTab & txtTSt.Text
        Else
            sEnvDat = sEnvDat & "1" & vbTab & txtTSt.Text
        End If
        sEnvDat = sEnvDat & vbTab
        If rdoBNo.Checked Then
            txtBNo.Text = Val(txtBNo.Text)
            sEnvDat = sEnvDat & vbTab & Val(txtBNo.Text)
        ElseIf chkBXx.Checked Then
            sEnvDat = sEnvDat & "2" & vbTab & txtBSt.Text
        Else
            sEnvDat = sEnvDat & "1" & vbTab & txtBSt.Text
        End If

        Return sEnvDat

    End Function

    ''' <summary>
    ''' Repeats the enabling rules from Load for changes the user makes: Htm locks the other
    ''' options, and otherwise the panels follow chkBod.
    ''' </summary>
    Private Sub chkHtm_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkHtm.CheckedChanged
        If chkHtm.Checked = False Then
            chkTtl.Enabled = True
            chkBod.Enabled = True
            If chkBod.Checked = False Then
                pnlTop.Enabled = False
                pnlBot.Enabled = False
            Else
                pnlTop.Enabled = True
                pnlBot.Enabled = True
            End If
        Else
            chkTtl.Enabled = False
            chkBod.Enabled = False
            pnlTop.Enabled = False
            pnlBot.Enabled = False
        End If
    End Sub

    Private Sub chkBod_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBod.CheckedChanged
        If chkBod.Checked = False Then
            pnlTop.Enabled = False
            pnlBot.Enabled = False
        Else
            pnlTop.Enabled = True
            pnlBot.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Switching into number mode with an empty box restores the default of 1, the same default
    ''' Load uses.
    ''' </summary>
    Private Sub rdoTNo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoTNo.CheckedChanged
        If rdoTNo.Checked Then
            txtTNo.Enabled = True
            txtTSt.Enabled = False
            chkTXx.Enabled = False
            If txtTNo.Text = "" Then
                txtTNo.Text = "1"
            End If
        Else
            txtTNo.Enabled = False
            txtTSt.Enabled = True
            chkTXx.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Works like the top handler, but the default for an empty box is 99999999, matching Load.
    ''' </summary>
    Private Sub rdoBNo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoBNo.CheckedChanged
        If rdoBNo.Checked Then
            txtBNo.Enabled = True
            txtBSt.Enabled = False
            chkBXx.Enabled = False
            If txtBNo.Text = "" Then
                txtBNo.Text = "99999999"
            End If
        Else
            txtBNo.Enabled = False
            txtBSt.Enabled = True
            chkBXx.Enabled = True
        End If
    End Sub


    '-----------------
    '×共通関数(Start)
    '-----------------

#Region "共通関数(Start)"

    ''' <summary>
    ''' Shorthand overload that always shows the error box.
    ''' </summary>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception)

        SystemError(funcnm, ex, True)
        Return
    End Sub
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception, ByVal dsp As Boolean)
        ' Any exception raised while logging or displaying is swallowed, so the Catch blocks that
        ' call this can never throw again.
        Try
            Call WriteTraceLog(funcnm, ex)
            If dsp Then
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex1 As Exception
        End Try
        Return
    End Sub

#End Region
    '-----------------
    '×共通関数(End)
    '-----------------

End Class
