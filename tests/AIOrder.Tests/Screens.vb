Imports System.IO
Imports System.Reflection

''' <summary>
''' Helpers for driving the programs' screens: their private members, as Windows Forms calls
''' them, and the modal dialogs and messages they open.
''' </summary>
Public Module Screens
    Public Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    Public Function GetPrivate(target As Object, name As String) As Object
        Dim t As Type = target.GetType()
        Do
            Dim p As PropertyInfo = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(target)
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        Loop
    End Function

    Public Function Ctl(Of T)(form As Object, name As String) As T
        Return CType(GetPrivate(form, name), T)
    End Function

    ''' <summary>Presses a key on a screen, as the keyboard does.</summary>
    Public Sub PressKey(form As Form, key As Keys)
        CallPrivate(form, "OnKeyDown", New KeyEventArgs(key))
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a point of a control on the screen, as the mouse does.</summary>
    Public Sub ClickOn(control As Control, point As Point)
        Dim onScreen As Point = control.PointToScreen(point)
        RunningProgram.Xdotool(String.Format("mousemove {0} {1} click 1", onScreen.X, onScreen.Y))
        Application.DoEvents()
    End Sub

    ''' <summary>F7 on an order grid, and the day picked in its calendar.</summary>
    Public Sub F7PicksTheDay(form As Form, day As Date)
        Using New DialogAnswers(Sub(dialog)
                                    CType(dialog, AO9002C).Value = day
                                    Ctl(Of Button)(dialog, "btnOK").PerformClick()
                                End Sub)
            PressKey(form, Keys.F7)
        End Using
    End Sub

    ''' <summary>The program's My.Settings, and one of them read or written by name.</summary>
    Public Function Settings(program As Assembly) As Configuration.ApplicationSettingsBase
        Return program.GetType("AIOrder.My.MySettings").GetProperty("Default").GetValue(Nothing)
    End Function

    Public Function Setting(program As Assembly, name As String) As Object
        Return Settings(program)(name)
    End Function

    Public Sub SetSetting(program As Assembly, name As String, value As Object)
        Settings(program)(name) = value
    End Sub

    ''' <summary>
    ''' A run folder with the tables of table_define.xml, made by Menu, holding the sample shop of
    ''' data/sample.sql.
    ''' </summary>
    Public Sub CreateShop()
        CopyRunFiles()
        CallPrivate(New AIOrder.Menu, "DatabaseMaintenance")
        DBUtil.ExecuteNonQuery(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "sample.sql")))
    End Sub

    Public Function Rows(sql As String) As List(Of String)
        Return DBUtil.ExecuteQuery(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToList()
    End Function

    ''' <summary>Copies the data files that Menu ships into the run folder.</summary>
    Public Sub CopyRunFiles()
        Dim source As String = AppDomain.CurrentDomain.BaseDirectory
        For Each name As String In {"main.xml", "se.xml", "table_define.xml", Path.Combine("x64", "vcruntime140.dll"), Path.Combine("x86", "vcruntime140.dll")}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(name)))
            File.Copy(Path.Combine(source, name), name, True)
        Next
    End Sub
End Module

''' <summary>
''' While it lives, closes every message box, keeping its text in Messages, and hands every other
''' modal dialog to the answer given.
''' </summary>
Public Class DialogAnswers
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Whether a question is answered Yes or No; other message boxes are closed.</summary>
    Public Property AnswerYes As Boolean
    Private ReadOnly _answer As Action(Of Form)
    Private ReadOnly _timer As New Timer With {.Interval = 50}
    Private ReadOnly _answered As New HashSet(Of Form)
    Private _failure As Exception

    Public Sub New(Optional answer As Action(Of Form) = Nothing)
        _answer = answer
        AddHandler _timer.Tick, AddressOf OnTick
        _timer.Start()
    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not form.Modal OrElse Not form.Visible Then Continue For
            If form.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(GetPrivate(form, "msgbox_text")))
                Dim answer As Button = form.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = If(AnswerYes, "Yes", "No"))
                If answer IsNot Nothing Then
                    answer.PerformClick()
                Else
                    form.Close()
                End If
            ElseIf _answer IsNot Nothing AndAlso _answered.Add(form) Then
                form.BeginInvoke(New Action(Sub()
                                                Try
                                                    _answer(form)
                                                Catch ex As Exception
                                                    _failure = ex
                                                    form.Close()
                                                End Try
                                            End Sub))
            End If
        Next
    End Sub

    ''' <summary>Stops answering; an answer that failed fails the test here.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
        If _failure IsNot Nothing Then Throw New Exception("the answer to a dialog failed", _failure)
    End Sub
End Class
