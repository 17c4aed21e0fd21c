' Checks a license key and stores it. On OK, the typed text is compared with the two halves of
' clsLicense.Licensekey1 and Licensekey2 joined together. On a match, the text is encrypted with
' clsCriptDes3.CryptDesStrs, given a "***" prefix and written as one line to License.dat in
' clsMain.AppPath. Either outcome is traced, shown to the user and closes the form. A second
' button asks for confirmation, then calls clsLicense.SetLicEva(True). Errors go to a local
' SystemError that logs them and shows a dialog.
Imports System.IO
Imports System.Text

Public Class frmLicense

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim st As New StackTrace(False)
        Dim classNme As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName As String = st.GetFrame(0).GetMethod().Name

        Try
            ' The key is accepted only when the typed text equals the two parts joined in this
            ' order, with nothing added before or after.
            If txtLicense.Text = (clsLicense.Licensekey1 & clsLicense.Licensekey2) Then
                Dim key As String = "***" & clsCriptDes3.CryptDesStrs(txtLicense.Text, True, "YOUR_KEY")

                Dim hdl As StreamWriter = Nothing
                Try
                    ' The False argument makes the writer overwrite any earlier License.dat
                    ' instead of appending to it, so the file holds only the newest key line.
                    hdl = New StreamWriter(clsMain.AppPath & "License.dat", False, Encoding.GetEncoding("Shift-JIS"))
                    hdl.WriteLine(key)
                Catch ex As Exception

                Finally
                    ' hdl is still Nothing if the StreamWriter constructor threw, so this check
                    ' keeps Finally from calling Close on Nothing.
                    If hdl IsNot Nothing Then
                        hdl.Close()
                    End If
                End Try
                WriteTraceLog(classNme & "." & methodName & "-----License Key OK-----", Nothing)
                MessageBox.Show("License Key OK...               ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                WriteTraceLog(classNme & "." & methodName & "-----License Key NG-----", Nothing)
                MessageBox.Show("License Key NG...               ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' The form closes after both a good key and a bad one, so the user must open it again
            ' to try another key.
            Me.Close()

        Catch ex As Exception
            SystemError(classNme & "." & methodName, ex)
        End Try
    End Sub

    Private Sub frmLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim st As New StackTrace(False)
        Dim classNme As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName As String = st.GetFrame(0).GetMethod().Name

        ' Load clears the entry box, so each opening starts with no key shown.
        Try
            '----------------------------
            ' ライセンスキーを入力
            '----------------------------
            txtLicense.Text = ""

        Catch ex As Exception
            SystemError(classNme & "." & methodName, ex)
        End Try
    End Sub

    Private Sub reevaluation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reevaluation.Click
        Dim st As New StackTrace(False)
        Dim classNme As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName As String = st.GetFrame(0).GetMethod().Name

        Try
            Dim ret As Integer = MessageBox.Show("再評価しますか？　　　　　　", clsMain.ProgTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' On No, nothing is changed and the form stays open.
            If ret = DialogResult.Yes Then
                clsLicense.SetLicEva(True)
                MessageBox.Show("再評価設定しました。       ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If

        Catch ex As Exception
            SystemError(classNme & "." & methodName, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This overload always shows the error dialog as well as logging it.
    ''' </summary>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception)

        SystemError(funcnm, ex, True)
    End Sub

    ''' <summary>
    ''' The empty Catch means that a failure while logging or showing the message never escapes from
    ''' the calling handler.
    ''' </summary>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception, ByVal dsp As Boolean)

        Try
            WriteTraceLog(funcnm, ex)

            If dsp = True Then
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex1 As Exception

        End Try


    End Sub

End Class
