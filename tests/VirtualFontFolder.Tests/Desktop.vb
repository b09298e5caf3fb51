''' <summary>
''' The program started in a process of its own, as run.sh starts it, and seen from the desktop
''' through xdotool and xprop: a window that Mono recreates for the tray outlives a run in the test
''' process.
''' </summary>
Friend Module Desktop

    Public Function Start(ByVal ParamArray args() As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VirtualFontFolder.exe") & """ " & String.Join(" ", args)) With {.UseShellExecute = False})
    End Function

    Public Function Output(ByVal program As String, ByVal args As String) As String
        Dim info As New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    ''' <summary>The ids of the windows with the program's title, which frmMain takes from oGlobal.</summary>
    Public Function Windows() As String()
        Return Output("xdotool", "search --name """ & oGlobal.appName & """").Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>The window manager's state of a window: WM_STATE and _NET_WM_STATE.</summary>
    Public Function State(ByVal id As String) As String
        Return Output("xprop", "-id " & id & " WM_STATE _NET_WM_STATE")
    End Function

    ''' <summary>Waits for a window that is not among those given and whose state passes the test.</summary>
    Public Function WaitForWindow(ByVal before() As String, ByVal test As Func(Of String, Boolean)) As String
        Return ProgramRun.WaitFor(Function() Windows().FirstOrDefault(Function(id) Not before.Contains(id) AndAlso test(State(id))), 60)
    End Function

End Module
