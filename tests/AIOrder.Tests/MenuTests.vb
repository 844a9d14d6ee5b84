Imports System.IO
Imports System.Reflection

Public Class MenuTests
    Inherits TestFolder

    ''' <summary>
    ''' Settings are read and written through the Menu program's assembly.
    ''' </summary>
    Private Shared ReadOnly MenuProgram As Assembly = GetType(AIOrder.Menu).Assembly

    ''' <summary>
    ''' Clearing the weather area and the last fetch time keeps each start from asking the weather
    ''' service unless a test sets them.
    ''' </summary>
    Public Sub New()
        CopyRunFiles()
        SetSetting(MenuProgram, "WeatherAreaID", "")
        SetSetting(MenuProgram, "LastGetWeatherDateTime", "")
    End Sub

    Private Function StartMenu() As AIOrder.Menu
        Dim menu As New AIOrder.Menu
        menu.Show()
        Application.DoEvents()
        Return menu
    End Function

    Private Function Button(menu As AIOrder.Menu, number As Integer) As Button
        ' Menu buttons are private fields named btnMenu plus a number, reached through reflection.
        Return CType(GetPrivate(menu, "btnMenu" & number), Button)
    End Function

    <Fact>
    Public Sub StartShowsTheMainMenuAndCreatesEveryTable()
        Using menu As AIOrder.Menu = StartMenu()
            Assert.Equal("AI 発注システム", CType(GetPrivate(menu, "lblMenuTitle"), Label).Text)
            Assert.Equal("発注入力", Button(menu, 1).Text)
            ' On start the first button holds the focus; button 5 shows while button 12, the admin
            ' menu's back button, stays hidden.
            Assert.Same(Button(menu, 1), menu.ActiveControl)
            Assert.True(Button(menu, 5).Visible)
            Assert.False(Button(menu, 12).Visible)
        End Using
        Assert.True(File.Exists("vcruntime140.dll"))
        ' The start creates every table, 15 in sqlite_master, including t_ai_order with 39
        ' columns, plus the index idx_t_sell_1.
        Dim tables As List(Of String) = Rows("select name from sqlite_master where type = 'table' order by name")
        Assert.Equal(15, tables.Count)
        Assert.Contains("t_ai_order", tables)
        Assert.Contains("idx_t_sell_1", Rows("select name from sqlite_master where type = 'index'"))
        Assert.Equal(39, DBUtil.ExecuteQuery("select * from t_ai_order").Columns.Count)
    End Sub

    <Fact>
    Public Sub ChangedTablesAreRebuiltKeepingSharedColumnsAndUndefinedOnesDropped()
        ' The pre-made tables differ from the definitions: t_memo has an extra old_note column,
        ' t_adjust lacks its third column, and t_gone is not defined at all.
        DBUtil.ExecuteNonQuery("create table t_memo (memo_date text, memo text, old_note text)")
        DBUtil.ExecuteNonQuery("insert into t_memo values ('2026-12-01', '特売', 'x')")
        DBUtil.ExecuteNonQuery("create table t_adjust (adjust_date text, pause_order_flg integer)")
        DBUtil.ExecuteNonQuery("insert into t_adjust values ('2026-12-01', 1)")
        DBUtil.ExecuteNonQuery("create table t_gone (a text)")

        StartMenu().Dispose()

        ' Only shared columns are copied: old_note is gone, the missing column comes back as NULL
        ' (the trailing empty field), the undefined table is dropped and no t_memo__old table is
        ' left behind.
        Assert.Equal({"2026-12-01|特売"}, Rows("select * from t_memo"))
        Assert.Equal({"2026-12-01|1|"}, Rows("select * from t_adjust"))
        Assert.DoesNotContain("t_gone", Rows("select name from sqlite_master where type = 'table'"))
        Assert.DoesNotContain("t_memo__old", Rows("select name from sqlite_master where type = 'table'"))
    End Sub

    <Fact>
    Public Sub AButtonStartsItsProgramWithItsArgumentsWhileTheMenuHides()
        ' the started program notes its arguments and the windows on the screen
        File.WriteAllText("AO1011B.exe", "#!/bin/sh" & vbLf & "echo ""$@"" > started.txt" & vbLf & "xdotool search --maxdepth 1 --onlyvisible --name . > screen.txt" & vbLf)
        ' chmod makes the script runnable, so the menu's launch of AO1011B.exe runs it in place of
        ' the real program.
        Process.Start("chmod", "+x AO1011B.exe").WaitForExit()
        Using menu As AIOrder.Menu = StartMenu()
            ' Window ids visible while only the menu is up, compared later with what the script
            ' saw.
            Dim onScreen As String() = RunningProgram.OnScreen()
            Assert.NotEmpty(onScreen)
            Button(menu, 2).PerformClick()
            ' Button 2 passes the single argument ai.
            Assert.Equal("ai", File.ReadAllText("started.txt").Trim())
            ' None of those windows were visible while the script ran, so the menu hid itself, and
            ' it is visible again once the script has exited.
            Assert.Empty(File.ReadAllLines("screen.txt").Intersect(onScreen))
            Assert.True(menu.Visible)

            Using answers As New DialogAnswers
                ' Button 3's program is absent from the folder, so the menu shows the not-found
                ' message and stays visible.
                Button(menu, 3).PerformClick()
                Assert.Equal({"指定されたプログラムが見つかりません。" & vbCrLf & "お手数ですが、管理者までご連絡ください。"}, answers.Messages)
            End Using
            Assert.True(menu.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheAreaSetInTheAdminMenuAndTheTimeOfTheLastFetchAreKeptAcrossStarts()
        ' Each line holds area, forecast date, weather number, high and low temperature and a time
        ' stamp compared with the last fetch time; date, weather and temperatures reach t_weather.
        File.WriteAllLines("forecasts.csv", {"130010,2026-12-01,1,10.5,2,20261201060000"})
        Dim home As String = Path.GetFullPath("home")
        ' The real program runs in its own process, and the screen coordinates assume its default
        ' window position.
        Using menu As New RunningProgram(home, "Menu.exe")
            For Each password As String In {"wrong", "aio"}
                ' A double click on the title opens the password prompt; the wrong password's
                ' error needs an extra Return, aio opens the admin menu, and the click that
                ' follows opens weather settings.
                menu.Click(400, 29, 2)
                menu.Type(password)
                menu.Keys("Return")
                If password = "wrong" Then menu.Keys("Return")
            Next
            menu.Click(688, 105)
            menu.Type("130010")
            menu.Keys("Return")
            ' Exit code 0 from Close; the area typed there must be kept for the next starts.
            Assert.Equal(0, menu.Close())
        End Using
        ' The service runs under mono with a port and the fixture file; reading its first output
        ' line waits until it is ready to answer.
        Using weather As Process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" 8931 forecasts.csv", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WeatherService.exe"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            weather.StandardOutput.ReadLine()
            Try
                ' The first start writes weather 1; after the row is set to 5, the second start
                ' asks only for forecasts newer than its last fetch, the fixture's one forecast is
                ' not newer, and 5 stays.
                For Each weatherNo As Integer In {1, 5}
                    Using menu As New RunningProgram(home, "Menu.exe")
                        Assert.Equal(0, menu.Close())
                    End Using
                    Assert.Equal({"2026-12-01|" & weatherNo & "|10.5|2"}, Rows("select * from t_weather"))
                    ' changed after the fetch: the next start asks only for newer forecasts
                    DBUtil.ExecuteNonQuery("update t_weather set weather_no = 5")
                Next
            Finally
                ' Killed in Finally so the service never outlives a failing assertion.
                weather.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheRightPasswordOpensTheAdminMenuAndBackReturns()
        Using menu As AIOrder.Menu = StartMenu()
            Dim title As Label = CType(GetPrivate(menu, "lblMenuTitle"), Label)
            Dim dialogs As New List(Of Form)
            ' Nothing stands for pressing Cancel; a wrong password and a cancel both leave the
            ' main menu title.
            For Each password As String In {"wrong", Nothing}
                ' The callback receives each modal dialog as it opens, so the test can fill it in
                ' and press its buttons.
                Using New DialogAnswers(Sub(dialog)
                                            dialogs.Add(dialog)
                                            If password Is Nothing Then
                                                CType(GetPrivate(dialog, "btnCancel"), Button).PerformClick()
                                            Else
                                                CType(GetPrivate(dialog, "txtPassword"), TextBox).Text = password
                                                CType(GetPrivate(dialog, "btnOK"), Button).PerformClick()
                                            End If
                                        End Sub)
                    CallPrivate(menu, "lblMenuTitle_DoubleClick", title, EventArgs.Empty)
                End Using
                Assert.Equal("AI 発注システム", title.Text)
            Next
            ' Every password dialog is disposed after it closes.
            Assert.All(dialogs, Sub(dialog) Assert.True(dialog.IsDisposed))

            Using New DialogAnswers(Sub(dialog)
                                        CType(GetPrivate(dialog, "txtPassword"), TextBox).Text = "aio"
                                        CType(GetPrivate(dialog, "btnOK"), Button).PerformClick()
                                    End Sub)
                CallPrivate(menu, "lblMenuTitle_DoubleClick", title, EventArgs.Empty)
            End Using
            ' The right password switches the same form to the admin menu: new title, button 12
            ' becomes back and button 4 is hidden; back restores the main menu and hides button
            ' 12.
            Assert.Equal("システム管理メニュー", title.Text)
            Assert.Equal("戻る", Button(menu, 12).Text)
            Assert.False(Button(menu, 4).Visible)

            Button(menu, 12).PerformClick()
            Assert.Equal("AI 発注システム", title.Text)
            Assert.False(Button(menu, 12).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub WeatherOfTheAreaSetInWeatherSettingsIsFetchedAtTheNextStart()
        ' The first two lines are current forecasts for area 130010, the third has an older stamp
        ' and the fourth belongs to another area.
        File.WriteAllLines("forecasts.csv", {
            "130010,2026-12-01,1,10.5,2,20261201060000",
            "130010,2026-12-02,2,8,1,20261201060000",
            "130010,2026-12-03,3,7,0,20261101060000",
            "270000,2026-12-04,4,9,3,20261201060000"})
        ' with no area, the service (down yet) is not asked
        Using answers As New DialogAnswers
            ' With no area set, startup raises no message even though the service is not running
            ' yet.
            StartMenu().Dispose()
            Assert.Empty(answers.Messages)
        End Using
        Using weather As Process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" 8931 forecasts.csv", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WeatherService.exe"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            weather.StandardOutput.ReadLine()
            Try
                ' A stale row for the first day checks that a fetch overwrites it rather than
                ' adding a second one.
                DBUtil.ExecuteNonQuery("insert into t_weather values ('2026-12-01', 5, 0, 0)")

                Using menu As AIOrder.Menu = StartMenu()
                    Dim settings As Form = Nothing
                    Using answers As New DialogAnswers(Sub(dialog)
                                                           settings = dialog
                                                           Assert.IsType(Of AIOrder.WeatherSettings)(dialog)
                                                           CType(GetPrivate(dialog, "txtWeatherAreaID"), TextBox).Text = "130010"
                                                           CType(GetPrivate(dialog, "btnOK"), Button).PerformClick()
                                                       End Sub)
                        ' LoadMenuXml with "se" loads the menu set whose button 3 opens
                        ' WeatherSettings.
                        CallPrivate(menu, "LoadMenuXml", "se")
                        Button(menu, 3).PerformClick()
                    End Using
                    ' The settings dialog is disposed after OK, and the area it took is stored in
                    ' the settings.
                    Assert.True(settings.IsDisposed)
                End Using
                Assert.Equal("130010", Setting(MenuProgram, "WeatherAreaID"))

                ' The last fetch time sits between the older stamp and the current ones, so only
                ' the two current lines of area 130010 are stored, and the last fetch time moves
                ' to today.
                SetSetting(MenuProgram, "LastGetWeatherDateTime", "20261115000000")
                StartMenu().Dispose()
                Assert.Equal({"2026-12-01|1|10.5|2", "2026-12-02|2|8|1"}, Rows("select * from t_weather order by weather_date"))
                Assert.StartsWith(Now.ToString("yyyyMMdd"), CStr(Setting(MenuProgram, "LastGetWeatherDateTime")))
            Finally
                weather.Kill()
            End Try
        End Using

        ' With the service gone, the start reports the failed download, keeps the old fetch time
        ' and leaves the two rows in place.
        SetSetting(MenuProgram, "LastGetWeatherDateTime", "20261115000000")
        Using answers As New DialogAnswers
            StartMenu().Dispose()
            Assert.Equal({"天気予報データの受信に失敗しました。"}, answers.Messages)
        End Using
        Assert.Equal("20261115000000", Setting(MenuProgram, "LastGetWeatherDateTime"))
        Assert.Equal(2, Rows("select * from t_weather").Count)
    End Sub
End Class
