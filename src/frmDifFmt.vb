''' <summary>
''' Lets the user edit five stored settings: a header, URL info, a footer and two lengths. Load
''' copies them from clsEnv.Fields into the text boxes. OK cleans up the two lengths with Val,
''' writes all five back, calls clsEnv.serialize, confirms and closes the form. Load and FormClosed
''' write start and end markers to the trace log. Every handler sends its exceptions to SystemError,
''' which logs them through WriteTraceLog and can also show them in a message box.
''' </summary>
Public Class frmDifFmt

    Private Sub frmDifFmt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Frame 0 is this handler itself, so className and methodName name it in the trace log and
        ' in any error message.
        Dim st As New StackTrace(False)
        Dim className As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName As String = st.GetFrame(0).GetMethod().Name

        Try
            ' This start marker pairs with the end marker written in FormClosed, so each time the
            ' form is open shows as a bracketed block in the trace log.
            WriteTraceLog(className & "-----START-----", Nothing)

            Me.Text = clsMain.ProgTitle

            txtHeader.Text = clsEnv.Fields.DifFmt_Header
            txtUrlInfo.Text = clsEnv.Fields.DifFmt_UrlInfo
            txtFooter.Text = clsEnv.Fields.DifFmt_Footer
            txtLength1.Text = clsEnv.Fields.DifFmt_Length1
            txtLength2.Text = clsEnv.Fields.DifFmt_Length2


        Catch ex As Exception
            SystemError(className & "." & methodName, ex)
        End Try
    End Sub

    Private Sub frmDifFmt_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Dim st As New StackTrace(False)
        Dim className As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName As String = st.GetFrame(0).GetMethod().Name

        Try
            WriteTraceLog(className & "-----E N D-----", Nothing)

        Catch ex As Exception
            SystemError(className & "." & methodName, ex)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim st As New StackTrace(False)
        Dim className As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim methodName As String = st.GetFrame(0).GetMethod().Name

        Try

            ' Val keeps only the leading numeric part of the text and returns 0 when there is
            ' none, so "12abc" becomes 12 and "abc" becomes 0. Writing that result back into the
            ' box shows the user the value that will actually be saved.
            txtLength1.Text = Val(txtLength1.Text)
            txtLength2.Text = Val(txtLength2.Text)

            clsEnv.Fields.DifFmt_Header = txtHeader.Text
            clsEnv.Fields.DifFmt_UrlInfo = txtUrlInfo.Text
            clsEnv.Fields.DifFmt_Footer = txtFooter.Text
            clsEnv.Fields.DifFmt_Length1 = Val(txtLength1.Text)
            clsEnv.Fields.DifFmt_Length2 = Val(txtLength2.Text)

            ' All five fields are assigned before serialize so one save writes them together.
            clsEnv.serialize()

            ' This runs only after serialize returns. If serialize throws, the Catch reports the
            ' error and Me.Close is skipped, so the form stays open with the edits still in place.
            MessageBox.Show("設定しました      ", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Me.Close()

        Catch ex As Exception
            SystemError(className & "." & methodName, ex)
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
    ''' an event handler.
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
