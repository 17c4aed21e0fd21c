' Settings dialog for the proxy server and the web-error-delete flag. On load it copies
' clsEnv.Fields into the text box and check box. OK writes the controls back, calls
' clsEnv.serialize and closes. Load and close write trace-log markers, and each handler sends its
' exceptions to SystemError.
Option Explicit On
Public Class frmSetting

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Frame 0 of a fresh stack trace is this method itself, so declaringType and methodName
        ' name this handler in log and error text without hard-coded strings.
        Dim StackTrace As New StackTrace(False)
        Dim declaringType = StackTrace.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName = StackTrace.GetFrame(0).GetMethod().Name

        Try

            'ログ出力
            WriteTraceLog(declaringType & "-----START-----", Nothing)

            'タイトルを設定
            Me.Text = clsMain.ProgTitle

            '設定項目を初期表示する
            txtProxy.Text = clsEnv.Fields.ProxyServer
            chkErrDel.Checked = clsEnv.Fields.WebErrDel

        Catch ex As Exception
            SystemError(declaringType & "." & methodName, ex)
        End Try

    End Sub

    Private Sub frmSetting_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim StackTrace As New StackTrace(False)
        Dim declaringType = StackTrace.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName = StackTrace.GetFrame(0).GetMethod().Name

        Try

            'ログ出力
            WriteTraceLog(declaringType & "-----E N D-----", Nothing)

        Catch ex As Exception
            SystemError(declaringType & "." & methodName, ex)
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim StackTrace As New StackTrace(False)
        Dim declaringType = StackTrace.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName = StackTrace.GetFrame(0).GetMethod().Name

        Try

            ' The fields are assigned before serialize so the saved settings include the edits. If
            ' serialize throws, Close is skipped and the dialog stays open, but the in-memory
            ' fields already hold the new values.
            clsEnv.Fields.ProxyServer = txtProxy.Text
            clsEnv.Fields.WebErrDel = chkErrDel.Checked

            clsEnv.serialize()
            Me.Close()

        Catch ex As Exception
            SystemError(declaringType & "." & methodName, ex)
        End Try

    End Sub

    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception)
        ' This overload always shows the message box.
        SystemError(funcnm, ex, True)
    End Sub
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception, ByVal dsp As Boolean)
        Try
            ' The empty catch swallows any exception from logging or the message box, so reporting
            ' never raises a second error. A logging failure also skips the message box.
            WriteTraceLog(funcnm, ex)
            If dsp Then
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch inner_ex As Exception
        End Try
    End Sub

End Class
