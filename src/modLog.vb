#Region "Imports"
Imports System
Imports System.IO
Imports System.Text
#End Region

Public Module modLog
    ''' <summary>トレースログファイル名(プログラムのフォルダ)</summary>
    Private Const FIL_TRACELOG As String = "Trace.log"
    ''' <summary>
    ''' Shared lock object, so appends from different threads are written one at a time and their
    ''' entries do not interleave in the file.
    ''' </summary>
    Private LogLock As New Object

    ''' <summary>
    ''' トレースログ出力: 日時付きでメッセージを追記し、ex があればそのメッセージとスタックトレースも追記する。
    ''' エラー処理の中から呼ばれるので、例外は外に出さない。
    ''' </summary>
    Public Sub WriteTraceLog(ByVal msg As String, ByVal ex As Exception)
        Try
            Dim sb As New StringBuilder
            ' Each entry starts with a millisecond timestamp; the exception's type, message and
            ' stack trace follow only when ex is not Nothing.
            sb.AppendLine(Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " " & msg)
            If ex IsNot Nothing Then
                sb.AppendLine("    " & ex.GetType().FullName & ": " & ex.Message)
                sb.AppendLine(ex.StackTrace)
            End If
            SyncLock LogLock
                ' AppendAllText creates Trace.log in the application's base folder if it is
                ' absent, and writes with the system default code page.
                File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & FIL_TRACELOG, sb.ToString(), Encoding.Default)
            End SyncLock
        Catch ex2 As Exception
        End Try
    End Sub
End Module
