#Region "Option"
Option Explicit On
#End Region

#Region "Imports"
Imports System
Imports System.Diagnostics
#End Region

''' <summary>
''' Starts the application. Main logs a start line, runs the frmMain message loop through
''' Application.Run until it ends, and then logs an end line. An exception escaping the loop goes to
''' SystemError, which logs it through WriteTraceLog and shows an error box. SystemError swallows
''' its own failures, so no exception leaves Main.
''' </summary>
Public Class clsMain

    Public Shared ProgTitle As String = "ObdaVex"
    Public Shared AppPath As String = System.AppDomain.CurrentDomain.BaseDirectory
    Public Shared Sub Main()
        Dim st As New StackTrace(False)
        ' Frame 0 is Main itself, so the log prefix is the class full name followed by "Main".
        Dim funcnm1 As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim funcnm2 As String = st.GetFrame(0).GetMethod().Name
        Try
            Call WriteTraceLog(funcnm1 & "." & funcnm2 & "-----START-----", Nothing)
            System.Windows.Forms.Application.Run(My.Forms.frmMain)
            Call WriteTraceLog(funcnm1 & "." & funcnm2 & "-----E N D-----", Nothing)
        Catch ex As Exception
            SystemError(funcnm1 & "." & funcnm2, ex)
        End Try
    End Sub

    ''' <summary>
    ''' システムエラー処理
    ''' </summary>
    ''' <param name="funcnm">エラーが発生した場所</param>
    ''' <param name="ex">発生した例外</param>
    Private Shared Sub SystemError(ByVal funcnm As String, ByVal ex As Exception)
        Call SystemError(funcnm, ex, True)
    End Sub
    ''' <summary>
    ''' With dsp False the error is only logged. The single caller shown passes True.
    ''' </summary>
    Private Shared Sub SystemError(ByVal funcnm As String, ByVal ex As Exception, ByVal dsp As Boolean)
        Try
            Call WriteTraceLog(funcnm, ex)
            If dsp Then
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex2 As Exception
        End Try
    End Sub


End Class
