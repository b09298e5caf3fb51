Imports System.Threading

' The program's forms share one window system and its global settings: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's own My.MyApplication, as its Main starts it, and runs test code on its
''' thread through the main form. Every start runs on one long-lived thread, as a process has one
''' main thread: Mono's window system hands some of its events to the thread that began it.
''' </summary>
Friend NotInheritable Class ProgramRun
    Implements IDisposable

    Private Shared ReadOnly Starts As Concurrent.BlockingCollection(Of Action) = StartUiThread()

    Public ReadOnly Main As frmMain
    Private _main As frmMain
    Public SplashShown As Boolean
    Public App As My.MyApplication
    Private ReadOnly _shown As New ManualResetEventSlim
    Public ReadOnly Ended As New ManualResetEventSlim

    Private Shared Function StartUiThread() As Concurrent.BlockingCollection(Of Action)
        Dim queue As New Concurrent.BlockingCollection(Of Action)
        Dim t As New Thread(Sub()
                                For Each start As Action In queue.GetConsumingEnumerable()
                                    start()
                                Next
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Return queue
    End Function

    Public Sub New(ByVal ParamArray args() As String)
        Starts.Add(Sub()
                       ' A new start gets a new My.Application, as a new process would.
                       GetType(My.MyProject.ThreadSafeObjectProvider(Of My.MyApplication)) _
                           .GetField("m_ThreadStaticValue", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static) _
                           .SetValue(Nothing, Nothing)
                       App = My.MyProject.Application
                       AddHandler Application.Idle, AddressOf Idle
                       ' Startup comes after the splash screen is shown, before the main form.
                       AddHandler App.Startup, Sub() SplashShown = App.SplashScreen IsNot Nothing AndAlso App.SplashScreen.Visible
                       Try
                           App.Run(args)
                       Catch ex As Exception
                           Console.Error.WriteLine(ex)
                       Finally
                           RemoveHandler Application.Idle, AddressOf Idle
                           Ended.Set()
                       End Try
                   End Sub)
        ' A first start on a new machine fills Mono's and the fonts' caches, and takes a while.
        WaitHandle.WaitAny(New WaitHandle() {_shown.WaitHandle, Ended.WaitHandle}, 60000)
        If Not _shown.IsSet Then Throw New TimeoutException(If(Ended.IsSet, "The program ended, or handed over to a running one, before its main window showed.", "The main window did not show."))
        Main = _main
        Settle()
    End Sub

    ''' <summary>The message loop has nothing left to do once the main window is up.</summary>
    Private Sub Idle(ByVal sender As Object, ByVal e As EventArgs)
        If _main IsNot Nothing AndAlso _main.IsDisposed Then
            ' Mono ends the loop with a quit message, which is lost when the close runs inside a
            ' DoEvents call, which the program's timer makes every second: the loop is told again.
            App.ApplicationContext.MainForm = Nothing
            Application.ExitThread()
            Return
        End If
        Dim form As frmMain = Application.OpenForms.OfType(Of frmMain).LastOrDefault()
        If form IsNot Nothing AndAlso form.Visible AndAlso form.IsHandleCreated AndAlso Not form.IsDisposed Then
            _main = form
            _shown.Set()
        End If
    End Sub

    Public ReadOnly Property Log() As String
        Get
            Return Ui(Function() Main.txtLog.Text)
        End Get
    End Property

    Public Sub Ui(ByVal action As Action)
        Main.Invoke(action)
    End Sub

    Public Function Ui(Of T)(ByVal func As Func(Of T)) As T
        Return CType(Main.Invoke(func), T)
    End Function

    ''' <summary>Lets the window manager's answers arrive.</summary>
    Public Sub Settle()
        Ui(Sub() Application.DoEvents())
        Thread.Sleep(500)
        Ui(Sub() Application.DoEvents())
    End Sub

    ''' <summary>Starts an action that opens a modal window, and returns that window.</summary>
    Public Function Opens(Of T As Form)(ByVal action As Action, Optional ByVal typeName As String = Nothing) As T
        Main.BeginInvoke(action)
        Dim window As T = WaitFor(Function() OpenForm(Of T)(typeName))
        ' The window manager places and activates it.
        Thread.Sleep(1000)
        Return window
    End Function

    ''' <summary>Answers the message box that is open and returns its text.</summary>
    Public Function AnswerMessage(ByVal answer As DialogResult) As String
        Dim box As Form = WaitFor(Function() OpenForm(Of Form)("MessageBoxForm"))
        Dim text As String = CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
        box.Invoke(Sub() box.DialogResult = answer)
        WaitFor(Function() box.IsDisposed OrElse Not box.Visible)
        Return text
    End Function

    ''' <summary>
    ''' Clicks the middle of a control with the mouse, through xdotool, once the window manager has
    ''' placed its window.
    ''' </summary>
    Public Shared Sub Click(ByVal control As Control)
        Dim where As Func(Of Point) = Function() CType(control.Invoke(Function() control.PointToScreen(New Point(control.Width \ 2, control.Height \ 2))), Point)
        Dim p As Point = where()
        Do
            Thread.Sleep(300)
            Dim now As Point = where()
            If now = p Then Exit Do
            p = now
        Loop
        Desktop.Output("xdotool", String.Format("mousemove {0} {1} click 1", p.X, p.Y))
        ' A call onto the program's thread before it has taken the click can lose the click.
        Thread.Sleep(1000)
    End Sub

    Public Sub WaitForLog(ByVal text As String, Optional ByVal seconds As Integer = 20)
        WaitFor(Function() Log.Contains(text), seconds)
    End Sub

    Public Shared Function OpenForm(Of T As Form)(Optional ByVal typeName As String = Nothing) As T
        Try
            Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso Not f.IsDisposed AndAlso (typeName Is Nothing OrElse f.GetType.Name = typeName))
        Catch ex As InvalidOperationException
            Return Nothing
        End Try
    End Function

    Public Shared Function WaitFor(Of T)(ByVal found As Func(Of T), Optional ByVal seconds As Integer = 20) As T
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            Dim value As T = found()
            If value IsNot Nothing AndAlso Not value.Equals(False) Then Return value
            If Now > until Then Throw New TimeoutException("Waited in vain " & seconds & " s.")
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Closes the main window, as Application > Exit does, and waits for the end.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not Ended.IsSet Then Main.BeginInvoke(New Action(AddressOf Main.Close))
        Catch ex As InvalidOperationException
            ' The test has closed it already.
        End Try
        Ended.Wait(20000)
    End Sub

End Class
