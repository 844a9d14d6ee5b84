Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' A program of the suite started as its own process, as a person starts it, in the current
''' folder and with a home folder of its own, where its user settings are kept; driven by xdotool.
''' </summary>
Public Class RunningProgram
    Implements IDisposable

    Public ReadOnly Process As Process
    Private ReadOnly _window As String

    ''' <summary>Starts the program and, unless told not to, waits for its window.</summary>
    Public Sub New(home As String, program As String, Optional arguments As String = "", Optional window As Boolean = True)
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" {1}", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, program), arguments)) With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables.Remove("XDG_DATA_HOME")
        ' the test's own connection to the display, kept open, keeps Xvfb from resetting between programs
        Application.DoEvents()
        Dim before As String() = OnScreen()
        Process = Process.Start(start)
        If Not window Then Return
        Do Until _window IsNot Nothing OrElse Process.HasExited
            _window = OnScreen().Except(before).FirstOrDefault()
        Loop
        Threading.Thread.Sleep(1500)
        Click(10, 10)
    End Sub

    ''' <summary>The windows on the screen (mapped top-level windows).</summary>
    Public Shared Function OnScreen() As String()
        Return Xdotool("search --maxdepth 1 --onlyvisible --name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Shared Function Xdotool(arguments As String) As String
        Using run As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = run.StandardOutput.ReadToEnd()
            Assert.True(run.WaitForExit(30000), "xdotool " & arguments)
            Threading.Thread.Sleep(800)
            Return output
        End Using
    End Function

    Public Sub Keys(keys As String)
        Xdotool("key --delay 150 " & keys)
    End Sub

    Public Sub Type(text As String)
        Xdotool(String.Format("type --delay 80 ""{0}""", text))
    End Sub

    ''' <summary>Clicks (or double-clicks) the point x, y of the program's main window.</summary>
    Public Sub Click(x As Integer, y As Integer, Optional count As Integer = 1)
        Xdotool(String.Format("mousemove --window {0} {1} {2} click --repeat {3} 1", _window, x, y, count))
    End Sub

    ''' <summary>Closes the main window as its close box does (WM_DELETE_WINDOW) and gives the exit code.</summary>
    Public Function Close() As Integer
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim message As IntPtr() = New IntPtr(23) {}
        message(0) = New IntPtr(33)
        message(2) = New IntPtr(1)
        message(3) = display
        message(4) = New IntPtr(Long.Parse(_window))
        message(5) = XInternAtom(display, "WM_PROTOCOLS", False)
        message(6) = New IntPtr(32)
        message(7) = XInternAtom(display, "WM_DELETE_WINDOW", False)
        XSendEvent(display, message(4), False, IntPtr.Zero, message)
        XCloseDisplay(display)
        Return WaitForExit()
    End Function

    Public Function WaitForExit() As Integer
        Assert.True(Process.WaitForExit(30000), "the program did not end")
        Return Process.ExitCode
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Process.HasExited Then Process.Kill()
        Process.Dispose()
    End Sub

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XInternAtom(display As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSendEvent(display As IntPtr, window As IntPtr, propagate As Boolean, mask As IntPtr, message As IntPtr()) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(display As IntPtr) As Integer
    End Function
End Class
