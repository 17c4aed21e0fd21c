Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a job the way the program runs it: on a UI thread of its own (so My.Forms gives a new main
''' window), with a timer that answers each modal window as it opens, since they block otherwise.
''' </summary>
Friend Class Ui
    ''' <summary>What the message boxes said, in order.</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>The answer to a message box that asks Yes or No.</summary>
    Public Shared Answer As DialogResult
    ''' <summary>What to do with a dialog of the program's own; Nothing starts the trial in the licence dialog and closes any other.</summary>
    Public Shared OnDialog As Action(Of Form)
    Private Shared ReadOnly Answered As New HashSet(Of Form)
    Public Shared ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>A fresh program folder: no settings, copies, licence or trial.</summary>
    Public Shared Sub Reset()
        For Each d In {"Env", "Dat", "Tmp", "Pages"}
            If Directory.Exists(Dir & d) Then Directory.Delete(Dir & d, True)
        Next
        File.Delete(Dir & "License.dat")
        File.Delete(Dir & "Trace.log")
        clsEnv.Fields = New clsEnv.clsEnvF
        clsLicense.Licensekey = ""
        clsLicense.EvaWarning = False
        Messages.Clear()
        Answer = DialogResult.Yes
        OnDialog = Nothing
    End Sub

    ''' <summary>Runs job; a system error that the program reports fails it unless allowSystemError.</summary>
    Public Shared Sub Run(job As Action, Optional allowSystemError As Boolean = False)
        Dim err As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(Sub()
                                Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
                                AddHandler tmr.Tick, AddressOf AnswerModal
                                tmr.Start()
                                Try
                                    job()
                                Catch ex As Exception
                                    err = ExceptionDispatchInfo.Capture(ex)
                                End Try
                                tmr.Stop()
                                ' Windows left to the finalizer at exit fail, since the display is gone by then.
                                Dim forms = Global.ObdaVex.My.MyProject.Forms
                                For Each f In Application.OpenForms.Cast(Of Form).Concat(forms.GetType().GetFields().Select(Function(m) TryCast(m.GetValue(forms), Form))).ToList()
                                    If TypeOf f Is frmMain Then DirectCast(f, frmMain).nicMain.Visible = False
                                    If f IsNot Nothing Then f.Dispose()
                                Next
                                GC.Collect()
                                GC.WaitForPendingFinalizers()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If err IsNot Nothing Then err.Throw()
        If Not allowSystemError Then Assert.DoesNotContain(Messages, Function(m) m.StartsWith("<System Error>"))
    End Sub

    Private Shared Sub AnswerModal(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse Not Answered.Add(f) Then Continue For
            ' A dialog shown again (a default instance) is answered again.
            AddHandler f.VisibleChanged, Sub() Answered.Remove(f)
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                f.DialogResult = If(Field(f, "msgbox_buttons") = MessageBoxButtons.YesNo, Answer, DialogResult.OK)
            ElseIf OnDialog IsNot Nothing Then
                f.BeginInvoke(Sub() OnDialog(f))
            ElseIf TypeOf f Is frmLicense Then
                f.BeginInvoke(Sub() DirectCast(f, frmLicense).reevaluation.PerformClick())
            Else
                f.BeginInvoke(Sub() f.Close())
            End If
        Next
    End Sub

    ''' <summary>Starts the main window as clsMain.Main does, and lets its delayed start (the licence check) run.</summary>
    Public Shared Function Start() As frmMain
        Dim f = Global.ObdaVex.My.MyProject.Forms.frmMain
        f.Show()
        WaitFor(Function() Not f.tmrInit.Enabled)
        Return f
    End Function

    ''' <summary>Lets the program run until cond holds, at most ms milliseconds; returns cond.</summary>
    Public Shared Function WaitFor(cond As Func(Of Boolean), Optional ms As Integer = 10000) As Boolean
        Dim until = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(10)
        Loop While Now < until
        Return cond()
    End Function

    ''' <summary>The open window of type T that opened last.</summary>
    Public Shared Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Last()
    End Function

    ''' <summary>A private member of the program: a field's value, or a method's result.</summary>
    Public Shared Function Field(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Public Shared Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function
End Class
