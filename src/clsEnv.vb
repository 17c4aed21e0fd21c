#Region "Option"
Option Explicit On
#End Region

#Region "Imports"
Imports System
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text
#End Region

''' <summary>
''' Loads and saves application settings and per-form window geometry as XML files in an "Env"
''' folder under the application base directory. clsEnv keeps one shared clsEnvF instance in Fields.
''' initialize calls deserialize, which reads Env.xml and restores CRLF line breaks in three format
''' strings. After any read failure, or when the stored VersionDate is older, deserialize writes the
''' settings back through serialize. clsFormInfo keeps one XML file per entry assembly and form
''' name. It records position and size only in Normal window state, and falls back to the values
''' already in memory when a file cannot be read.
''' </summary>
Public Class clsEnv
#Region "定数定義"
    ''' <summary>設定情報を保持する XmlKey名</summary>
    Private Const FLD_SETTINGS As String = "Env"
    ''' <summary>設定情報を保持する Xmlファイル名</summary>
    Private Const FIL_SETTINGS As String = "Env.xml"
    ''' <summary>
    ''' Compared numerically with the stored VersionDate in deserialize. A stored value below it is
    ''' raised to it and saved. It is also the default VersionDate of a new clsEnvF.
    ''' </summary>
    Private Const VersionDateOrg As Int64 = 20101201000001
#End Region

#Region "変数定義"
    ''' <summary>アプリケーション基本情報</summary>
    Public Shared Fields As New clsEnvF
#End Region


#Region "各種定数定義"
    Public Shared ColFolderList As New Microsoft.VisualBasic.Collection
#End Region


    ''' <summary>
    ''' Until this runs, Fields holds clsEnvF defaults. When Env.xml is missing, deserialize creates
    ''' it.
    ''' </summary>
    Public Shared Sub initialize()
        Call deserialize()
    End Sub

#Region "Public Shared Sub serialize() アプリケーション 情報をXMLファイルに書き込む"
    ''' <summary>
    ''' Overwrites Env\Env.xml with the current shared Fields and creates the folder first. Errors
    ''' are logged and rethrown wrapped in an exception whose message names the file.
    ''' </summary>
    Public Shared Sub serialize()
        Dim appdir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim msg As String

        ' BaseDirectory is concatenated directly, so this relies on it ending with a separator.
        ' The literal "Env\" matches FLD_SETTINGS, so the folder created below is the file's
        ' folder.
        Dim xmlFile As String = appdir + "Env\" + FIL_SETTINGS
        'ファイルストリーム作成

        Try
            '指定フォルダが存在しなければ作成
            If System.IO.Directory.Exists(appdir + FLD_SETTINGS) = False Then
                System.IO.Directory.CreateDirectory(appdir + FLD_SETTINGS)
            End If

            ' False means overwrite, not append. Encoding.Default must match the encoding the
            ' reader uses in deserialize.
            Dim sw As New StreamWriter(xmlFile, False, Encoding.[Default])
            Try
                'XMLシリアライザオブジェクトに型を渡す
                Dim xs As New XmlSerializer(GetType(clsEnvF))
                'XMLとしてファイルに書き出す
                xs.Serialize(sw, Fields)
            Catch ex As Exception
                msg = "環境設定ファイル(" & xmlFile & ")の書き込みに失敗しました。"
                Call WriteTraceLog("Serialize Error:" & msg, Nothing)
                Call WriteTraceLog("Serialize Error:" & ex.Message, Nothing)
                Throw New Exception(msg, ex)
            Finally
                'ファイルを閉じる。
                sw.Close()
            End Try
        Catch ex As Exception
            ' Catches folder or stream creation failures, and also the exception rethrown by the
            ' inner Catch. In that second case four log lines are written and the original
            ' exception ends up wrapped twice.
            msg = "環境設定ファイル(" & xmlFile & ")の書き込みに失敗しました。"
            Call WriteTraceLog("Serialize Error:" & msg, Nothing)
            Call WriteTraceLog("Serialize Error:" & ex.Message, Nothing)
            Throw New Exception(msg, ex)
        End Try
    End Sub
#End Region

#Region "Public Shared Sub deserialize() XMLファイルからアプリケーション情報を読み込む"
    ''' <summary>
    ''' Replaces Fields with a new instance built from the file. XmlSerializer creates that instance
    ''' through the parameterless constructor, so fields missing from the XML keep their clsEnvF
    ''' defaults.
    ''' </summary>
    Public Shared Sub deserialize()

        Dim appdir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim msg As String

        Dim xmlFile As String = appdir + "Env\" + FIL_SETTINGS
        'ファイルストリーム作成
        Try
            ' A missing file makes this constructor throw. The outer Catch then calls serialize,
            ' so the first run writes the defaults to disk.
            Dim sr As New StreamReader(xmlFile, Encoding.[Default])
            Try
                'XMLシリアライザオブジェクトに型を渡す
                Dim xs As New XmlSerializer(GetType(clsEnvF))
                'XMLファイルから読み込み、逆シリアル化する
                'オブジェクトにキャストする
                Fields = CType(xs.Deserialize(sr), clsEnvF)
                ' XML end-of-line handling turns the CRLF breaks written by serialize into bare LF
                ' when the file is read. These three lines put CRLF back, so the default
                ' DifFmt_UrlInfo comes back with its five lines separated exactly as declared.
                Fields.DifFmt_Header = Fields.DifFmt_Header.Replace(vbLf, vbCrLf)
                Fields.DifFmt_UrlInfo = Fields.DifFmt_UrlInfo.Replace(vbLf, vbCrLf)
                Fields.DifFmt_Footer = Fields.DifFmt_Footer.Replace(vbLf, vbCrLf)
            Catch ex As Exception
                msg = "環境設定ファイル(" & xmlFile & ")の読み込みに失敗しました。"
                Call WriteTraceLog("Deserialize Error:" & msg, Nothing)
                Call WriteTraceLog("Deserialize Error:" & ex.Message, Nothing)
                Throw New Exception(msg, ex)
            Finally
                'ファイルを閉じる。
                sr.Close()
            End Try
            ' VersionDate is a string converted with CDbl. For example, a stored "20091201000000"
            ' is below 20101201000001, so it is set to "20101201000001" and the file is rewritten.
            ' A non-numeric value makes CDbl throw, which lands in the Catch below.
            If CDbl(Fields.VersionDate) < VersionDateOrg Then
                Fields.VersionDate = CStr(VersionDateOrg)
                Call serialize()
            End If
        Catch ex As Exception
            ' Every failure above ends here: a missing file, bad XML, the inner rethrow or a CDbl
            ' error. serialize then writes whatever Fields holds at this point, and any exception
            ' it raises reaches the caller.
            Call serialize()
        End Try
    End Sub
#End Region

#Region "共通クラス定義"
    '-----------------------------------------------------------------------
    '共通クラス定義
    '-----------------------------------------------------------------------

    ''' <summary>アプリケーション設定情報</summary>
    Public Class clsEnvF
#Region "Env.Xmlファイル 作成・読込クラス"
#Region "設定項目"
        Public UpdCheck_Url() As String = {}
        Public UpdCheck_Ttl() As String = {}
        Public UpdCheck_Dt1() As String = {}
        Public UpdCheck_Dt2() As String = {}
        Public UpdCheck_Sts() As String = {}
        Public UpdCheck_Env() As String = {}
        Public UpdCheck_Interval As Integer = 300
        Public Notice_Auto As Boolean = False
        Public Notice_Beep As Boolean = True
        Public Notice_Icon As Boolean = True
        Public Notice_Ball As Boolean = True
        Public DifFmt_Header As String = "--HEADER--"
        ''' <summary>
        ''' Holds the placeholders %URL%, %TTL%, %INF%, %DIF% and %DTM% with CRLF breaks. These are
        ''' the breaks that deserialize restores after reading.
        ''' </summary>
        Public DifFmt_UrlInfo As String = "--URL:%URL%" & vbCrLf & " 名前:%TTL%" & vbCrLf & " 説明:%INF%" & vbCrLf & " 差分:%DIF%" & vbCrLf & " 日時:%DTM%現在"
        Public DifFmt_Footer As String = "--FOOTER--"
        Public DifFmt_Length1 As Integer = 200
        Public DifFmt_Length2 As Integer = 200
        Public DifOut_Path As String = ""
        Public DiffNomi As Boolean = True
        Public WebErrDel As Boolean = False
        Public ProxyServer As String = ""
        Public WebTimeout As Integer = 15
        Public EvaFlag As Boolean = False
        Public EvaDate As String = ""
        ''' <summary>
        ''' Starts equal to VersionDateOrg, so a freshly written file never takes the upgrade branch
        ''' in deserialize.
        ''' </summary>
        Public VersionDate As String = CStr(VersionDateOrg)
#End Region
#End Region

#Region "コンストラクタ"
        ''' <summary>
        ''' XmlSerializer requires a public parameterless constructor to create clsEnvF during
        ''' deserialize.
        ''' </summary>
        Public Sub New()
        End Sub
#End Region

    End Class

#End Region
End Class
#Region "画面情報格納クラス定義"
'-----------------------------------------------------------------------
'画面情報格納クラス定義
'-----------------------------------------------------------------------
Public Class clsFormInfo
    ''' <summary>
    ''' Same folder name as clsEnv uses, so the form files sit next to Env.xml.
    ''' </summary>
    Private Const FLD_SETTINGS As String = "Env"

    ''' <summary>設定情報を保持する Xmlファイル名</summary>
    Private Const FIL_SETTINGS As String = "FormInfo"

    ''' <summary>
    ''' Serialized shape of one form's window. These defaults are what ReadFromSize returns on a new
    ''' instance when no file can be read.
    ''' </summary>
    Public Class clsFromSizeF
        Public Left As Integer = 100
        Public Top As Integer = 100
        Public Width As Integer = 825
        Public Height As Integer = 500
        Public WindowState As FormWindowState = FormWindowState.Normal
        Public WindowInfo() As String = Nothing
    End Class

    ''' <summary>
    ''' Kept per instance across calls. Bounds not overwritten by a save stay as they were after the
    ''' last read or save on this instance.
    ''' </summary>
    Private Fields As New clsFromSizeF


#Region "Public Sub SaveFromSize(...)　画面サイズ情報 保存処理"
    Public Sub SaveFromSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As Windows.Forms.FormWindowState)
        ' Passes Nothing, so the saved file has no WindowInfo.
        Call SaveFromSize(FormName, Left, Top, Width, Height, WindowState, Nothing)
    End Sub
    Public Sub SaveFromSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As Windows.Forms.FormWindowState, ByVal WindowInfo() As String)
        Dim appdir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Including the entry assembly name keeps separate files for different executables that
        ' share this directory.
        Dim fn As String = appdir + FLD_SETTINGS + "\" + FIL_SETTINGS + "_" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name + "_" + FormName + ".xml"
        'ファイルストリーム作成
        Try
            '指定フォルダが存在しなければ作成
            If System.IO.Directory.Exists(appdir + FLD_SETTINGS) = False Then
                System.IO.Directory.CreateDirectory(appdir + FLD_SETTINGS)
            End If
            ' Every exception in this method is swallowed, so a failed save is not reported to the
            ' caller.
            Dim sw As New StreamWriter(fn, False, Encoding.[Default])

            Try
                Fields.WindowInfo = WindowInfo

                Fields.WindowState = WindowState
                ' Bounds are recorded only in Normal state. For example, after a Normal save of
                ' 100,100,825,500, a later Maximized save writes those same numbers with
                ' WindowState Maximized.
                If WindowState = Windows.Forms.FormWindowState.Normal Then
                    Fields.Left = Left
                    Fields.Top = Top
                    Fields.Width = Width
                    Fields.Height = Height
                End If

                'XMLシリアライザオブジェクトに型を渡す
                Dim xs As New XmlSerializer(GetType(clsFromSizeF))
                'XMLとしてファイルに書き出す
                xs.Serialize(sw, Fields)
            Catch ex As Exception
            Finally
                'ファイルを閉じる。
                sw.Close()
            End Try
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Public Sub ReadFromSize(...)　画面サイズ情報 読込処理"
    Public Sub ReadFromSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As Windows.Forms.FormWindowState)
        ' Passes a throwaway array, so whatever WindowInfo is read is discarded.
        Call ReadFromSize(FormName, Left, Top, Width, Height, WindowState, New String() {""})
    End Sub
    Public Sub ReadFromSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As Windows.Forms.FormWindowState, ByRef WindowInfo() As String)
        Dim appdir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim fn As String = appdir + FLD_SETTINGS + "\" + FIL_SETTINGS + "_" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name + "_" + FormName + ".xml"
        'ファイルストリーム作成
        Try
            ' If the file is missing or unreadable, the exception is swallowed and Fields keeps
            ' its current content: defaults such as 100,100,825,500,Normal on a new instance.
            Dim sr As New StreamReader(fn, Encoding.[Default])
            Try
                'XMLシリアライザオブジェクトに型を渡す
                Dim xs As New XmlSerializer(GetType(clsFromSizeF))
                'XMLファイルから読み込み、逆シリアル化する
                'オブジェクトにキャストする
                Fields = CType(xs.Deserialize(sr), clsFromSizeF)
            Catch ex As Exception
            Finally
                'ファイルを閉じる。
                sr.Close()
            End Try
        Catch ex As Exception
        End Try
        ' The ByRef outputs are copied from Fields whether or not the read succeeded.
        Left = Fields.Left
        Top = Fields.Top
        Width = Fields.Width
        Height = Fields.Height
        WindowState = Fields.WindowState
        WindowInfo = Fields.WindowInfo
        ' Nothing is replaced by a one-element array holding an empty string, so callers can
        ' always index element 0.
        If WindowInfo Is Nothing Then WindowInfo = New String() {""}
    End Sub
#End Region
End Class
#End Region
