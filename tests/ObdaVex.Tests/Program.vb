Imports System.Runtime.InteropServices

''' <summary>
''' The program itself, started in this folder as the README's start command starts it. Its windows are
''' closed as a user closes them: the close button sends the window WM_DELETE_WINDOW.
''' </summary>
Friend Class Program
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (d As IntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (d As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (d As IntPtr, w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef n As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (d As IntPtr, w As IntPtr, ByRef name As IntPtr) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (d As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (d As IntPtr, w As IntPtr, propagate As Boolean, mask As IntPtr, ev() As Long) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (d As IntPtr) As Integer

    Public Shared ReadOnly MainTitle As String = clsMain.ProgTitle & " (Ver." & FileVersionInfo.GetVersionInfo(Ui.Dir & "ObdaVex.exe").ProductVersion & ")"

    ''' <summary>Starts the program, closes each window named in titles as it comes up, in turn, and waits for the program to end.</summary>
    Public Shared Sub Run(ParamArray titles() As String)
        Dim d = XOpenDisplay(IntPtr.Zero)
        Dim seen = Windows(d).Keys.ToList()
        Using p = Process.Start(New ProcessStartInfo("mono", "ObdaVex.exe") With {.WorkingDirectory = Ui.Dir, .UseShellExecute = False, .RedirectStandardError = True})
            ' Mono prints the finalizer errors of its window system at exit here; they are read and dropped.
            p.BeginErrorReadLine()
            For Each title In titles
                Dim w = IntPtr.Zero
                Assert.True(Ui.WaitFor(Function()
                                           w = Windows(d).FirstOrDefault(Function(kv) kv.Value = title AndAlso Not seen.Contains(kv.Key)).Key
                                           Return w <> IntPtr.Zero
                                       End Function, 30000), title)
                seen.Add(w)
                Threading.Thread.Sleep(500)
                Dim ev(23) As Long
                ev(0) = 33 : ev(2) = 1 : ev(3) = d.ToInt64() : ev(4) = w.ToInt64()
                ev(5) = XInternAtom(d, "WM_PROTOCOLS", False).ToInt64() : ev(6) = 32 : ev(7) = XInternAtom(d, "WM_DELETE_WINDOW", False).ToInt64()
                XSendEvent(d, w, False, IntPtr.Zero, ev)
                XFlush(d)
            Next
            Assert.True(p.WaitForExit(30000), "the program did not end")
            XCloseDisplay(d)
        End Using
    End Sub

    ''' <summary>The top-level windows and their names.</summary>
    Private Shared Function Windows(d As IntPtr) As Dictionary(Of IntPtr, String)
        Dim root, parent, children As IntPtr
        Dim n As Integer
        Dim named As New Dictionary(Of IntPtr, String)
        XQueryTree(d, XDefaultRootWindow(d), root, parent, children, n)
        For i = 0 To n - 1
            Dim w = Marshal.ReadIntPtr(children, i * IntPtr.Size)
            Dim name As IntPtr
            If XFetchName(d, w, name) <> 0 Then named(w) = Marshal.PtrToStringAnsi(name)
        Next
        Return named
    End Function
End Class
