Imports System.IO
Imports System.Reflection

''' <summary>Runs against the FTP stand-in of stubs/ftp/setup.sh, serving /srv/pos.</summary>
Public Class POSDownloadTests
    Inherits TestFolder

    ''' <summary>
    ''' Settings are read and written for the program's assembly, the one holding AO9902B.
    ''' </summary>
    Private Shared ReadOnly Program As Assembly = GetType(AIOrder.AO9902B).Assembly
    ''' <summary>
    ''' A fresh remote folder per test keeps other tests' served files out of its listing.
    ''' </summary>
    Private ReadOnly _remote As String = "t" & Guid.NewGuid().ToString("N")

    Public Sub New()
        Directory.CreateDirectory(Path.Combine("/srv/pos", _remote))
        Directory.CreateDirectory("in")
        SetSetting(Program, "FTPServer", "127.0.0.1:2121")
        SetSetting(Program, "UserID", "pos")
        SetSetting(Program, "Password", "pos")
        ' Given here with a backslash; in the window a slash is typed.
        SetSetting(Program, "RemoteFolder", "\" & _remote)
        SetSetting(Program, "FileName", "POSyymmdd*.csv")
        SetSetting(Program, "LocalFolder", Path.GetFullPath("in"))
    End Sub

    Private Sub Serve(ParamArray names As String())
        For Each name As String In names
            File.WriteAllText(Path.Combine("/srv/pos", _remote, name), name)
        Next
    End Sub

    <Fact>
    Public Sub SettingsKeptWithF9AndF12AreThoseOfEveryLaterExec()
        Dim yesterday As String = Today.AddDays(-1).ToString("yyMMdd")
        Serve("DATA" & yesterday & ".txt", "POS" & yesterday & ".csv")
        Dim home As String = Path.GetFullPath("home")
        Using program As New RunningProgram(home, "AO9902B.exe")
            ' Each field is clicked at its position, its text selected with Home then shift+End
            ' and replaced: remote folder, file pattern, local folder.
            For Each field As Tuple(Of Integer, String) In {Tuple.Create(231, "/" & _remote), Tuple.Create(272, "DATAyymmdd*.txt"), Tuple.Create(344, Path.GetFullPath("in"))}
                program.Click(400, field.Item1)
                program.Keys("Home shift+End")
                program.Type(field.Item2)
            Next
            ' F9 keeps the settings, Return dismisses the message it shows, and after the click
            ' the program must end with code 0.
            program.Keys("F9")
            program.Keys("Return")
            program.Click(765, 403)
            Assert.Equal(0, program.WaitForExit())
        End Using
        ' Both EXEC runs share the home folder and must fetch only the DATA file, so the pattern
        ' kept through the window replaced POSyymmdd*.csv; deleting the file after the first run
        ' lets the second show the setting lasts.
        For Each run As Integer In {1, 2}
            Using exec As New RunningProgram(home, "AO9902B.exe", "EXEC", window:=False)
                exec.WaitForExit()
            End Using
            Assert.Equal({"DATA" & yesterday & ".txt"}, Directory.GetFiles("in").Select(Function(f) Path.GetFileName(f)))
            File.Delete(Path.Combine("in", "DATA" & yesterday & ".txt"))
        Next
    End Sub

    <Fact>
    Public Sub F9TellsTheSettingsAreKeptAndReferChoosesTheFolder()
        Using form As New AIOrder.AO9902B
            form.Show()
            Application.DoEvents()
            Assert.Equal("POSyymmdd*.csv", Ctl(Of TextBox)(form, "txtFileName").Text)
            Ctl(Of TextBox)(form, "txtFileName").Text = "DATAyymmdd*.txt"
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                Assert.Equal({"設定を保存しました。"}, answers.Messages)
            End Using
            ' F9 wrote the field into the kept setting.
            Assert.Equal("DATAyymmdd*.txt", Setting(Program, "FileName"))

            Using New DialogAnswers(Sub(dialog) CType(dialog.AcceptButton, Button).PerformClick())
                Ctl(Of Button)(form, "btnReferFolder").PerformClick()
            End Using
            ' The chosen folder may come back with a trailing slash.
            Assert.Equal(Path.GetFullPath("in"), Ctl(Of TextBox)(form, "txtLocalFolder").Text.TrimEnd("/"c))
            PressKey(form, Keys.F12)
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExecDownloadsYesterdaysGreatestFileIntoTheLocalFolder()
        Dim yesterday As String = Today.AddDays(-1).ToString("yyMMdd")
        ' Only yesterday's .csv files, 01 and 02, match the pattern; the greatest name, 02, is
        ' fetched, while the older 09 and the .txt are not.
        Serve("POS" & Today.AddDays(-2).ToString("yyMMdd") & "09.csv", "POS" & yesterday & "01.csv", "POS" & yesterday & "02.csv", "POS" & yesterday & "03.txt")
        CallPrivate(New AIOrder.AO9902B, "ReceivePOSData")
        Assert.Equal({"POS" & yesterday & "02.csv"}, Directory.GetFiles("in").Select(Function(f) Path.GetFileName(f)))
        ' Serve writes each file's name as its content, so this checks the bytes arrived.
        Assert.Equal("POS" & yesterday & "02.csv", File.ReadAllText(Path.Combine("in", "POS" & yesterday & "02.csv")))
    End Sub

    <Fact>
    Public Sub AnEmptyListingFetchesNothingAndNamesOutsideTheFolderAreRefused()
        ' The remote folder is empty here.
        CallPrivate(New AIOrder.AO9902B, "ReceivePOSData")
        Assert.Empty(Directory.GetFiles("in"))

        Dim localPath As MethodInfo = GetType(AIOrder.AO9902B).GetMethod("GetLocalFilePath", BindingFlags.Static Or BindingFlags.NonPublic)
        Assert.Equal(Path.GetFullPath(Path.Combine("in", "POS.csv")), localPath.Invoke(Nothing, {"in", "POS.csv"}))
        ' Reflection wraps the thrown IOException in a TargetInvocationException; a name climbing
        ' out of the local folder is refused.
        Dim refused As TargetInvocationException = Assert.Throws(Of TargetInvocationException)(Function() localPath.Invoke(Nothing, {"in", "../POS.csv"}))
        Assert.IsType(Of IOException)(refused.InnerException)
    End Sub
End Class
