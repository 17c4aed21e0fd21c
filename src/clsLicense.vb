#Region "Option"
Option Explicit On
#End Region

#Region "Imports"
Imports System
Imports System.Diagnostics
Imports System.IO
Imports System.Text
#End Region

''' <summary>
''' Reports whether the application is licensed, using the first line of License.dat in the base
''' directory, and manages an evaluation period stored in clsEnv settings. LicCheck converts a line
''' that starts with "***" through clsCriptDes3.CryptDesStrs. It accepts a line equal to Licensekey1
''' &amp; Licensekey2. Otherwise it requires a start date that matches clsEnv.Fields.EvaDate and
''' lies within EvaDays days. SetLicEva writes a new start date to the file and to the settings, so
''' clsEnv.Fields must already be loaded.
''' </summary>
Public Class clsLicense
    ''' <summary>
    ''' デフォルトのライセンスキー
    ''' </summary>
    Public Const DefLicensekey As String = "20101205112233"
    Public Const EvaDays As Integer = 2
    Public Const EvaDays2 As Integer = 1
    Public Shared KeyNo As Integer = 1003
    Public Shared Licensekey1 = "ObdaVex"
    Public Shared LicenseDummy1 = "ObdaVex" & "#" & "200908011222"
    Public Shared LicenseDummy2 = "1122331222" & "#" & "RalroLin"
    Public Shared Licensekey2 = "@" & "RalroLin" & "#" & KeyNo & "@@"
    Public Shared LicenseDummy3 = "RalroLin" & "#" & "200908011222"
    Public Shared Licensekey As String = ""
    Public Shared EvaWarning As Boolean = False
    Public Shared LicAlready As Boolean = False

#Region "ライセンスチェック"
    ''' <summary>
    ''' ライセンスチェック
    ''' </summary>
    Public Shared Function LicCheck() As Boolean
        Dim rtnstat As Boolean = True
        Dim st As New StackTrace(False)
        Dim funcnm1 As String = st.GetFrame(0).GetMethod().ReflectedType.FullName
        Dim funcnm2 As String = st.GetFrame(0).GetMethod().Name
        Try
            Dim appdir As String = AppDomain.CurrentDomain.BaseDirectory
            Dim reader As StreamReader = Nothing
            Dim lic As String
            Try
                reader = New StreamReader(appdir & "License.dat", System.Text.Encoding.GetEncoding("Shift-JIS"))
                ' Only the first line is used. If reading fails, Licensekey keeps its previous
                ' value, which is "" on the first call.
                Licensekey = reader.ReadLine
            Catch ex As Exception
            Finally
                If Not reader Is Nothing Then reader.Close()
            End Try
            lic = Licensekey
            ' An empty file makes ReadLine return Nothing, so this line throws and the outer Catch
            ' returns False.
            If lic.IndexOf("***") = 0 And lic.Length > 3 Then
                lic = lic.Substring(3)
                lic = clsCriptDes3.CryptDesStrs(lic, False, "20050530")
            End If
            If lic = Licensekey1 & Licensekey2 Then
                rtnstat = True
                LicAlready = True
                Exit Try
            End If

            ' With no evaluation recorded and the default key, a new evaluation starts now. lic
            ' becomes that date string, which then equals EvaDate.
            If clsEnv.Fields.EvaDate = "" And lic = DefLicensekey Then
                lic = SetLicEva(False)
            End If
            If lic = clsEnv.Fields.EvaDate AndAlso IsDate(lic) Then
                ' The start date must not be in the future and must be at most EvaDays (2) days
                ' old. EvaWarning is set once more than EvaDays2 (1) day has passed. For example,
                ' a start 36 hours ago passes with a warning, while 50 hours ago fails.
                If Now >= CDate(lic) And Now.AddDays(-EvaDays) <= CDate(lic) Then
                    If Now.AddDays(-EvaDays2) > CDate(lic) Then
                        EvaWarning = True
                    End If
                    rtnstat = True
                Else
                    rtnstat = False
                End If
            Else
                rtnstat = False
            End If
        Catch ex As Exception
            Call WriteTraceLog(funcnm1 & "." & funcnm2, ex)
            rtnstat = False
        End Try
        Return rtnstat
    End Function
    Public Shared Function SetLicEva(Optional ByVal reeva As Boolean = False) As String
        Try
            Dim appdir As String = AppDomain.CurrentDomain.BaseDirectory

            Dim evac As Integer = 0
            If reeva Then
                evac = -1
            End If
            ' reeva True backdates the start by one day, leaving one day of the window.
            Dim nowdate As String = Now.AddDays(evac).ToString("yyyy/MM/dd HH:mm:ss")
            ' The file gets "***" plus the converted date, matching the prefix LicCheck strips.
            ' EvaDate keeps the plain date string that LicCheck compares against.
            Licensekey = "***" & clsCriptDes3.CryptDesStrs(nowdate, True, "20050530")

            Dim writer As StreamWriter = Nothing
            Try
                writer = New StreamWriter(appdir & "License.dat", False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                writer.WriteLine(Licensekey)
            Catch ex As Exception
            Finally
                If Not writer Is Nothing Then writer.Close()
            End Try

            clsEnv.Fields.EvaDate = nowdate
            clsEnv.Fields.EvaFlag = True
            ' Any failure from serialize is rethrown to the caller.
            clsEnv.serialize()
            Return nowdate
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
