Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports NAudio.Wave

''' <summary>
''' Starts the program as its My.Application does, lets it run, and reads back what the stand-ins
''' recorded (see README).
''' </summary>
Public Module Harness

    Public ReadOnly Property SettingsPath As String = Path.Combine(Application.StartupPath, "settings.ini")

    ''' <summary>
    ''' Runs the program and calls body once FormMain is shown; returns when the program has ended.
    ''' A failure in body, or an exception the program left unhandled, is thrown then.
    ''' </summary>
    Public Sub RunProgram(body As Action(Of FormMain))
        Dim failure As Exception = Nothing
        Dim onIdle As EventHandler = Nothing
        Dim onError As ThreadExceptionEventHandler = Sub(sender, e) failure = If(failure, e.Exception)
        onIdle = Sub(sender, e)
                     Dim form = Application.OpenForms.OfType(Of FormMain)().FirstOrDefault()
                     If form Is Nothing OrElse Not form.Visible Then Return
                     RemoveHandler Application.Idle, onIdle
                     Try
                         body(form)
                     Catch ex As Exception
                         failure = If(failure, ex)
                     End Try
                     If Not form.IsDisposed Then form.Dispose()
                 End Sub
        AddHandler Application.Idle, onIdle
        AddHandler Application.ThreadException, onError
        Try
            Call New Ton2Oscillator120001.My.MyApplication().Run(New String() {})
        Finally
            RemoveHandler Application.ThreadException, onError
            ' Forms the program left open end with it, as they do when its process ends.
            For Each leftOpen In Application.OpenForms.Cast(Of Form)().ToList()
                leftOpen.Dispose()
            Next
        End Try
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Lets the program run until the condition holds; False when the time is up first.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional milliseconds As Integer = 5000) As Boolean
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(5)
        Loop While Date.Now < until
        Return False
    End Function

    Public Sub Pause(milliseconds As Integer)
        WaitFor(Function() False, milliseconds)
    End Sub

    ''' <summary>Once a form of type T is shown, modal or not, hands it to act.</summary>
    Public Sub WhenShown(Of T As Form)(act As Action(Of T), Optional match As Func(Of T, Boolean) = Nothing)
        Dim watch As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler watch.Tick, Sub()
                                   Dim shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (match Is Nothing OrElse match(f)))
                                   If shown Is Nothing Then Return
                                   watch.Dispose()
                                   act(shown)
                               End Sub
        watch.Start()
    End Sub

    ''' <summary>Raises a control's event as the user's input does, through its protected On... method.</summary>
    Public Sub Raise(target As Control, method As String, e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>What the shell opener stand-in was asked to open (stubs/shell/xdg-open).</summary>
    Public Function ShellOpened() As String
        Dim log = Environment.GetEnvironmentVariable("XDG_OPEN_LOG")
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function
End Module

''' <summary>Each test starts with no settings.ini and nothing played.</summary>
Public MustInherit Class ProgramTest

    <SetUp>
    Public Sub StartClean()
        File.Delete(SettingsPath)
        For Each sound In Directory.GetFiles(Environment.GetEnvironmentVariable("WINMM_OUT_DIR"), "waveout*.wav")
            File.Delete(sound)
        Next
    End Sub

    ''' <summary>Holds the Key button down with the mouse for a while.</summary>
    Protected Shared Sub KeyWithMouse(form As FormMain, milliseconds As Integer)
        Raise(form.ButtonKey, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Pause(milliseconds)
        Raise(form.ButtonKey, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub
End Class
