' Runs the launcher's main form: it maps twelve buttons to menu entries read from XML files,
' starts external programs or switches menus on click, and prepares the environment on load. Load
' runs a fixed sequence: register the buttons, show the main menu, copy the vcruntime140.dll that
' matches the OS bitness, bring the SQLite schema in line with table_define.xml, then pull weather
' data into t_weather. Two dictionaries hold the shared state. _menuButtons is filled once, while
' LoadMenuXml rebuilds _menus each time a menu is shown, and the click handler reads it. The
' schema work and the weather update each run inside one DBUtil transaction that is committed only
' at its end.
Imports System.Net
Imports System.Text
Imports System.Xml
Imports Newtonsoft.Json

Public Class Menu
    Inherits BaseForm

    ' ボタン＆メニュー定義情報
    Private _menuButtons As Dictionary(Of Integer, Button)
    ''' <summary>
    ''' Holds the entries of the menu currently shown, keyed by the XML id attribute. Every menu
    ''' except the main one has slot 12 overwritten with a back entry. Ids outside 1 to 12 are
    ''' stored but never get a button.
    ''' </summary>
    Private _menus As Dictionary(Of Integer, MenuDefine)

    ' フォーム ロード
    Private Sub Menu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters: _menus must exist before LoadMenuXml runs. An exception stops the
        ' remaining steps, so a failed DLL copy also skips database maintenance and the weather
        ' fetch, while the menu already shown stays usable.
        Try
            ' BaseForm の設定
            TitleVisible = False
            FunctionGuideVisible = False

            ' ボタン定義初期化
            _menuButtons = New Dictionary(Of Integer, Button)()
            ' The keys must be exactly 1 to 12, because LoadMenuXml and btnMenu_Click both loop
            ' over that range and index this dictionary directly.
            _menuButtons.Add(1, btnMenu1)
            _menuButtons.Add(2, btnMenu2)
            _menuButtons.Add(3, btnMenu3)
            _menuButtons.Add(4, btnMenu4)
            _menuButtons.Add(5, btnMenu5)
            _menuButtons.Add(6, btnMenu6)
            _menuButtons.Add(7, btnMenu7)
            _menuButtons.Add(8, btnMenu8)
            _menuButtons.Add(9, btnMenu9)
            _menuButtons.Add(10, btnMenu10)
            _menuButtons.Add(11, btnMenu11)
            _menuButtons.Add(12, btnMenu12)

            ' メニュー定義初期化
            _menus = New Dictionary(Of Integer, MenuDefine)()

            ' メイン メニューを表示
            LoadMenuXml(Constants.MenuIdMainMenu)

            ' 作業用 DLL コピー
            CopyRuntime()

            ' データベースのメンテナンス
            DatabaseMaintenance()

            ' 天気情報解析
            ReceiveWeather()

        Catch ex As Exception
            ' エラー表示
            Util.ShowCriticalMessage(ex)
            Return
        End Try
    End Sub

    ' メニュー定義をロード
    Private Sub LoadMenuXml(ByVal menuName As String)
        ' ファイル名
        Dim fullPath As String = String.Format("{0}.xml", menuName)

        ' ファイルが存在するか？
        If Not IO.File.Exists(fullPath) Then
            ' 無ければエラー
            MsgBox("指定されたメニューが見つかりません。" & vbCrLf &
                   "お手数ですが、管理者までご連絡ください。",
                   MsgBoxStyle.Exclamation, "AI 発注システム")
            ' Returning here leaves _menus and the buttons untouched, so the previously shown menu
            ' stays on screen.
            Return
        End If

        ' ロード
        _menus.Clear()
        ' The file name is relative, so it resolves against the process's current directory: a
        ' menu name X loads X.xml from there. Exceptions from parsing propagate to the caller's
        ' handler.
        Dim document As New XmlDocument()
        document.Load(fullPath)

        ' タイトル
        Dim titleNodes = document.GetElementsByTagName("title")
        ' Every title element is visited, so when there are several, the last one's text ends up
        ' on the label.
        For Each titleNode As XmlNode In titleNodes
            lblMenuTitle.Text = titleNode.InnerText
        Next

        ' メニュー
        Dim menuNodes As XmlNodeList = document.GetElementsByTagName("menu")

        ' Each menu element becomes one entry. Child elements other than the five recognised names
        ' are ignored.
        For Each menuNode As XmlNode In menuNodes
            ' The id attribute string is converted to Integer when the entry is added below. A
            ' non-numeric id fails there, a missing id attribute fails on the Value access, and a
            ' repeated id throws on Add.
            Dim menuDefine As New MenuDefine
            Dim itemNodes As XmlNodeList = menuNode.ChildNodes

            For Each itemNode As XmlNode In itemNodes
                ' 属性を設定
                Select Case itemNode.Name
                    ' The XML holds a literal backslash followed by n, not a real newline; for
                    ' example "Order\nEntry" becomes two lines of text on the button.
                    Case "text"
                        ' \n は改行へ置換
                        menuDefine.Text = itemNode.InnerText.Replace("\n", vbCrLf)
                    Case "program"
                        menuDefine.Program = itemNode.InnerText
                    Case "arguments"
                        menuDefine.Arguments = itemNode.InnerText
                    Case "submenu"
                        menuDefine.SubMenu = itemNode.InnerText
                    Case "special-command"
                        menuDefine.SpecialCommand = itemNode.InnerText
                End Select
            Next

            ' ディクショナリへ追加
            _menus.Add(menuNode.Attributes("id").Value, menuDefine)
        Next

        ' メイン メニューでない場合は戻るボタンを追加
        If Not menuName = Constants.MenuIdMainMenu Then
            ' Every non-main menu gets a back entry in slot 12 that reloads the main menu,
            ' replacing anything the XML put there. Program is set to empty so that the click
            ' handler falls through to the SubMenu branch.
            Dim menuDefine As New MenuDefine
            menuDefine.Text = "戻る"
            menuDefine.Program = String.Empty
            menuDefine.Arguments = String.Empty
            menuDefine.SubMenu = Constants.MenuIdMainMenu

            ' ディクショナリへ追加
            If _menus.ContainsKey(12) Then
                _menus(12) = menuDefine
            Else
                _menus.Add(12, menuDefine)
            End If
        End If

        ' ボタンを決定
        Dim first As Boolean = True
        ' A slot with an entry shows its button with the entry's text, and an empty slot hides its
        ' button. Focus goes to the lowest-numbered visible button. Example: ids 2 and 5 plus the
        ' back entry 12 show three buttons and focus button 2.
        For i = 1 To 12
            ' メニュー定義にあれば
            If _menus.ContainsKey(i) Then
                ' 表示
                _menuButtons(i).Visible = True
                _menuButtons(i).Text = _menus(i).Text

                ' 最初のボタンはフォーカス
                If first Then
                    _menuButtons(i).Select()
                    first = False
                End If
            Else
                ' 無ければ非表示
                _menuButtons(i).Visible = False
            End If
        Next

    End Sub

    ' ボタン クリック
    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles _
        btnMenu1.Click, btnMenu2.Click, btnMenu3.Click, btnMenu4.Click,
        btnMenu5.Click, btnMenu6.Click, btnMenu7.Click, btnMenu8.Click,
        btnMenu9.Click, btnMenu10.Click, btnMenu11.Click, btnMenu12.Click

        Try
            ' クリックされたボタンを特定
            For i = 1 To 12
                ' Identity comparison finds the slot whose button raised the event; hidden buttons
                ' cannot be clicked, so _menus(i) exists for the matched slot. The branches are
                ' tried in order Program, SubMenu, SpecialCommand, so an entry with both a program
                ' and a submenu only launches the program.
                If sender Is _menuButtons(i) Then
                    ' プログラム実行
                    If Not _menus(i).Program = String.Empty Then
                        Dim psi As New ProcessStartInfo()
                        ' ".exe" is appended to the program name, and the path is relative to the
                        ' current directory. For example, Program "order" with Arguments "/a" runs
                        ' order.exe /a.
                        psi.FileName = String.Format("{0}.exe", _menus(i).Program)
                        psi.Arguments = _menus(i).Arguments

                        ' 存在しなければエラー
                        If Not IO.File.Exists(psi.FileName) Then
                            MsgBox("指定されたプログラムが見つかりません。" & vbCrLf &
                                   "お手数ですが、管理者までご連絡ください。",
                                   MsgBoxStyle.Exclamation, "AI 発注システム")
                            Exit Sub
                        End If

                        ' The menu hides while the child process runs. DoEvents lets the hide be
                        ' processed before WaitForExit blocks the UI thread. The form reappears
                        ' only after the program exits.
                        Hide()
                        Application.DoEvents()
                        Process.Start(psi).WaitForExit()
                        Show()
                    ElseIf Not _menus(i).SubMenu = String.Empty Then
                        ' サブメニュー
                        LoadMenuXml(_menus(i).SubMenu)
                    ElseIf Not _menus(i).SpecialCommand = String.Empty Then
                        ' 特殊コマンド実行
                        Select Case _menus(i).SpecialCommand
                            ' Only the weather-settings command is handled; any other value does
                            ' nothing.
                            Case Constants.SpecialCommandWeatherSettings
                                ' 天気予報設定
                                Dim ws As New WeatherSettings()
                                ' The dialog is shown modally and then disposed explicitly,
                                ' because a form shown with ShowDialog is not disposed when it
                                ' closes.
                                ws.ShowDialog()
                                ws.Dispose()
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
            ' エラー表示
            Util.ShowCriticalMessage(ex)

            ' hideされている場合にはshowする
            If Not Visible Then Show()
            ' Process.Start can fail after Hide has already run, which is why the handler shows
            ' the form again before returning.
            Return
        End Try

    End Sub

    ' タイトル ダブルクリック
    Private Sub lblMenuTitle_DoubleClick(sender As Object, e As EventArgs) Handles lblMenuTitle.DoubleClick
        ' Double-clicking the title is the only path in this form to the SE menu, and only after
        ' the password dialog returns OK. Cancelling leaves the current menu unchanged.
        Try
            ' ダブルクリックされたらユーティリティ
            Dim ipw As New InputPassword

            ' パスワード正解ならば、 se.xml をロード
            If ipw.ShowDialog() = DialogResult.OK Then
                LoadMenuXml(Constants.MenuIdSEMenu)
            End If
            ipw.Dispose()
        Catch ex As Exception
            ' エラー表示
            Util.ShowCriticalMessage(ex)
            ' hideされている場合にはshowする
            If Not Visible Then Show()
            Return
        End Try
    End Sub

    ' 作業用 DLL のコピー
    Private Sub CopyRuntime()
        ' The existing copy is deleted first, because File.Copy without the overwrite flag throws
        ' when the target exists. Any failure here propagates to Menu_Load and skips the later
        ' steps.
        If Environment.Is64BitOperatingSystem Then
            ' 64 ビット OS 用
            If IO.File.Exists("vcruntime140.dll") Then IO.File.Delete("vcruntime140.dll")
            IO.File.Copy("x64\vcruntime140.dll", "vcruntime140.dll")
        Else
            ' 32 ビット OS 用
            If IO.File.Exists("vcruntime140.dll") Then IO.File.Delete("vcruntime140.dll")
            IO.File.Copy("x86\vcruntime140.dll", "vcruntime140.dll")
        End If
    End Sub

    ' データベースのメンテナンス
    Private Sub DatabaseMaintenance()
        ' The progress window is created lazily, only when the first table that needs a rebuild is
        ' found, and it is closed after commit.
        Dim progress As ProgressCounter = Nothing
        Dim tableDefines As Dictionary(Of String, TableDefine) = LoadTableDefineXml()
        Dim tableCreateSqls As New Dictionary(Of String, String)

        ' テーブル作成SQLを作成
        For Each tableName As String In tableDefines.Keys
            ' フィールドを取得
            Dim fields As List(Of FieldDefine) = tableDefines(tableName).Fields
            ' Each column becomes "name type", and primary-key columns also get "not null". All
            ' primary-key columns form one composite primary key, and all unique columns form one
            ' combined unique constraint, not one per column. A field marked both pk and unique is
            ' treated only as a primary key. Example: id(pk, INTEGER), code(unique, TEXT), memo(no
            ' type) gives CREATE TABLE t (id INTEGER not null, code TEXT, memo NONE, primary key
            ' (id), unique (code)).
            Dim fieldDefineSqls As New List(Of String)
            Dim primaryKeys As New List(Of String)
            Dim uniqueKeys As New List(Of String)
            Dim primaryKeySql As String = String.Empty
            Dim uniqueKeySql As String = String.Empty

            ' フィールドSQLを作成
            For Each field As FieldDefine In fields
                If field.PrimaryKey Then
                    ' プライマリキー
                    fieldDefineSqls.Add(field.FieldName & " " & field.FieldType & " not null")
                    primaryKeys.Add(field.FieldName)
                ElseIf field.UniqueKey Then
                    ' ユニークキー
                    fieldDefineSqls.Add(field.FieldName & " " & field.FieldType)
                    uniqueKeys.Add(field.FieldName)
                Else
                    fieldDefineSqls.Add(field.FieldName & " " & field.FieldType)
                End If
            Next

            ' プライマリキー
            If primaryKeys.Count > 0 Then
                primaryKeySql = String.Format(", primary key ({0})", String.Join(", ", primaryKeys))
            End If

            ' ユニークキー
            If uniqueKeys.Count > 0 Then
                uniqueKeySql = String.Format(", unique ({0})", String.Join(", ", uniqueKeys))
            End If

            ' The statement is stored per table and reused both to create missing tables and to
            ' rebuild changed ones.
            tableCreateSqls.Add(tableName, String.Format("CREATE TABLE {0} ({1}{2}{3})",
                                                         tableName,
                                                         String.Join(", ", fieldDefineSqls),
                                                         primaryKeySql,
                                                         uniqueKeySql
                                                         ))
        Next

        Using dbu As New DBUtil()
            ' Everything from here to CommitTransaction runs in one transaction, so creates, drops
            ' and rebuilds are committed together.
            dbu.BeginTransaction()

            ' テーブル定義を取得
            Dim dataTable = dbu.TransExecuteQuery("select name from sqlite_master where type = 'table'")
            ' The names of all existing tables are collected, so the drop step below can remove
            ' any table that table_define.xml does not define.
            Dim tableNames As New List(Of String)
            For Each dataRow As DataRow In dataTable.Rows
                tableNames.Add(dataRow.Item("name"))
            Next

            ' 存在しないテーブルを作成
            For Each tableName As String In tableCreateSqls.Keys
                ' A missing table is created together with its indexes right away. The column
                ' comparison further down then finds it matching and leaves it alone.
                If Not tableNames.Contains(tableName) Then
                    dbu.TransExecuteNonQuery(tableCreateSqls(tableName))

                    ' インデックスを作成
                    Dim indexList As Dictionary(Of Integer, List(Of String)) = tableDefines(tableName).IndexList

                    For Each indexNo As Integer In indexList.Keys
                        Dim joinedIndex As String = String.Join(", ", indexList(indexNo))
                        ' Index names follow the pattern idx_<table>_<number>. For table t with
                        ' index number 1 on columns a and b, this runs create index idx_t_1 on
                        ' t(a, b).
                        Dim indexSql As String = String.Format("create index idx_{0}_{1} on {0}({2})",
                                                           tableName,
                                                           indexNo.ToString(),
                                                           joinedIndex)
                        dbu.TransExecuteNonQuery(indexSql)
                    Next
                End If
            Next

            ' 不要なテーブルを削除
            For Each tableName As String In tableNames
                ' Any existing table without a definition is dropped together with its data.
                If Not tableCreateSqls.ContainsKey(tableName) Then
                    dbu.TransExecuteNonQuery(String.Format("DROP TABLE {0}", tableName))
                End If
            Next

            ' フィールドを追加
            For Each tableName As String In tableDefines.Keys
                ' LIMIT 1 keeps the read small; only the column set of the result is compared
                ' against the definition.
                dataTable = dbu.TransExecuteQuery(String.Format("SELECT * FROM {0} LIMIT 1", tableName))
                Dim alterFlag As Boolean = False
                Dim definedFields As List(Of FieldDefine) = tableDefines(tableName).Fields

                ' 新テーブル定義にある項目がない場合は作り変え
                For Each field As FieldDefine In definedFields
                    ' A defined column that is missing from the table triggers a rebuild.
                    If Not dataTable.Columns.Contains(field.FieldName) Then
                        alterFlag = True
                        ' 速度低下した感じがしたら進捗ダイアログ表示
                        If progress Is Nothing Then
                            progress = New ProgressCounter()
                            progress.Show()
                        End If
                    End If
                Next

                ' 新テーブルに無い項目がある場合は
                For Each oldField As DataColumn In dataTable.Columns
                    ' An existing column that is absent from the definition also triggers a
                    ' rebuild. Changes to type, keys or indexes alone do not, since only column
                    ' names are compared.
                    Dim found As Boolean = False
                    ' oldフィールドが新テーブルで定義されているかを確認
                    For Each newField As FieldDefine In definedFields
                        If newField.FieldName = oldField.ColumnName Then
                            found = True
                        End If
                    Next

                    ' 定義されていない場合
                    If Not found Then
                        alterFlag = True
                        ' 速度低下した感じがしたら進捗ダイアログ表示
                        If progress Is Nothing Then
                            progress = New ProgressCounter()
                            progress.Show()
                        End If
                    End If
                Next


                ' The rebuild follows the usual SQLite pattern: rename the table to <table>__old,
                ' create the new table from the stored statement, copy the columns present in
                ' both, then drop the old table. Indexes on the old table are dropped with it,
                ' which is why indexes with the same names can be created afterwards.
                If alterFlag Then
                    ' 項目が見つからない場合は値を入れ替える

                    ' テーブル名を一旦変更
                    dbu.TransExecuteNonQuery(String.Format("ALTER TABLE {0} RENAME TO {0}__old", tableName))

                    ' 旧テーブルのフィールド一覧を取得
                    dataTable = dbu.TransExecuteQuery(String.Format("pragma table_info({0}__old)", tableName))

                    Dim oldTableFields As New List(Of String)
                    For Each dataRow As DataRow In dataTable.Rows
                        oldTableFields.Add(dataRow.Item("name"))
                    Next

                    ' 新テーブルを作成
                    dbu.TransExecuteNonQuery(tableCreateSqls(tableName))

                    ' 新テーブルのフィールド一覧を取得
                    dataTable = dbu.TransExecuteQuery(String.Format("pragma table_info({0})", tableName))

                    Dim newTableFields As New List(Of String)
                    For Each dataRow As DataRow In dataTable.Rows
                        newTableFields.Add(dataRow.Item("name"))
                    Next

                    ' 旧テーブルのフィールドが新テーブルにある → そのままinsert (select)
                    ' 旧テーブルのフィールドが新テーブルにない → insert対象から外す
                    Dim exceptFields As New List(Of String)

                    ' 残ったフィールドはinsert対象から外す
                    For Each oldFieldName As String In oldTableFields
                        If Not newTableFields.Contains(oldFieldName) Then
                            exceptFields.Add(oldFieldName)
                        End If
                    Next

                    ' 除外されたフィールドをミュート
                    For Each exceptField As String In exceptFields
                        ' Only columns present in both tables are copied. Example: old columns a,
                        ' b, c and new columns a, c, d give the list a, c, so b's data is
                        ' discarded and d starts as NULL.
                        oldTableFields.Remove(exceptField)
                    Next

                    ' 新しいテーブルにデータをinsert
                    dbu.TransExecuteNonQuery(String.Format("INSERT INTO {0} ({1}) SELECT {1} FROM {0}__old",
                                           tableName,
                                           String.Join(", ", oldTableFields)))

                    ' 旧テーブルを削除
                    dbu.TransExecuteNonQuery(String.Format("DROP TABLE {0}__old", tableName))

                    ' インデックスを作成
                    Dim indexList As Dictionary(Of Integer, List(Of String)) = tableDefines(tableName).IndexList

                    For Each indexNo As Integer In indexList.Keys
                        Dim joinedIndex As String = String.Join(", ", indexList(indexNo))
                        Dim indexSql As String = String.Format("create index idx_{0}_{1} on {0}({2})",
                                                           tableName,
                                                           indexNo.ToString(),
                                                           joinedIndex)
                        dbu.TransExecuteNonQuery(indexSql)
                    Next

                End If
            Next

            ' The commit comes only after every defined table has been checked; an exception
            ' before this point skips the commit, and the Using block disposes the DBUtil.
            dbu.CommitTransaction()

            If progress IsNot Nothing Then
                progress.Close()
                progress = Nothing
            End If

        End Using


    End Sub

    ' フィールド値を返す（単一引用符入りの文字列）
    Private Function GetFieldValue(ByVal row As DataRow, fieldName As String) As String
        ' Column access throws when the row has no such column. That case yields the unquoted SQL
        ' literal NULL; otherwise the value is passed through DBUtil.Q.
        Dim value As Object
        Try
            value = row(fieldName)
        Catch ex As Exception
            Return "NULL"
        End Try

        Return DBUtil.Q(value)
    End Function


    ' テーブル定義XMLをロード
    Private Function LoadTableDefineXml() As Dictionary(Of String, TableDefine)
        Dim tableDefines As New Dictionary(Of String, TableDefine)
        Dim document As New XmlDocument()

        ' The path is relative to the current directory, and a missing or malformed file throws
        ' out to Menu_Load.
        document.Load("table_define.xml")

        ' テーブル定義を取得
        Dim tableDefineNodes = document.GetElementsByTagName("table")
        ' Each table element is expected to hold a name element and a fields element. The field
        ' children carry the column name as inner text and optional pk, unique, type and index
        ' attributes.
        For Each tableDefine As XmlNode In tableDefineNodes
            Dim tableDefineChildNodes = tableDefine.ChildNodes
            Dim tableName As String = String.Empty
            Dim fields As New List(Of FieldDefine)
            Dim indexDefines As New Dictionary(Of Integer, List(Of String))

            ' ノードを取り出す
            For Each tableDefineElement As XmlNode In tableDefineChildNodes
                Select Case tableDefineElement.Name
                    ' テーブル名
                    Case "name"
                        tableName = tableDefineElement.InnerText
                        Exit Select
                    Case "fields"
                        Dim fieldNodes = tableDefineElement.ChildNodes

                        ' フィールド情報を取得
                        For Each field As XmlNode In fieldNodes
                            If field.Name = "field" Then
                                Dim unique As Boolean = False
                                Dim pk As Boolean = False
                                ' This is the default type when no type attribute is given; the
                                ' string is placed into the CREATE TABLE text as is.
                                Dim fieldType As String = "NONE"

                                ' 属性を読み込む
                                For Each attribute As XmlAttribute In field.Attributes
                                    ' Attribute names are matched case-insensitively. The pk and
                                    ' unique attributes count only when their value is exactly
                                    ' "1".
                                    If attribute.Name.ToLower() = "pk" Then
                                        ' プライマリキー
                                        If attribute.Value = "1" Then pk = True
                                    ElseIf attribute.Name.ToLower() = "unique" Then
                                        ' ユニークキー
                                        If attribute.Value = "1" Then unique = True
                                    ElseIf attribute.Name.ToLower() = "type" Then
                                        ' フィールドタイプ
                                        fieldType = attribute.Value
                                    ElseIf attribute.Name.ToLower() = "index" Then
                                        ' インデックス
                                        Dim indexNos As String() = attribute.Value.Split(","c)
                                        ' The index attribute holds comma-separated index numbers,
                                        ' and the field is appended to each listed index in
                                        ' document order, so column order in a composite index
                                        ' follows field order. Example: a with index="1,2" and b
                                        ' with index="1" gives index 1 on (a, b) and index 2 on
                                        ' (a). A non-integer entry makes Integer.Parse throw.
                                        For Each indexNo As String In indexNos
                                            Dim idx As Integer = Integer.Parse(indexNo.Trim())

                                            If Not indexDefines.ContainsKey(idx) Then
                                                ' 無ければキーを追加してlistも追加する
                                                Dim fieldList As New List(Of String)
                                                fieldList.Add(field.InnerText)
                                                indexDefines.Add(idx, fieldList)
                                            Else
                                                ' あるならlistに追加するだけ
                                                indexDefines(idx).Add(field.InnerText)
                                            End If
                                        Next
                                    End If
                                Next

                                Dim fieldDefine As New FieldDefine()
                                fieldDefine.FieldName = field.InnerText
                                fieldDefine.FieldType = fieldType
                                fieldDefine.PrimaryKey = pk
                                fieldDefine.UniqueKey = unique
                                fields.Add(fieldDefine)
                            End If
                        Next
                        Exit Select
                End Select
            Next

            ' Tables lacking a name or any fields are skipped; a repeated table name throws on
            ' Add.
            If Not tableName = String.Empty AndAlso fields.Count > 0 Then
                Dim td As New TableDefine()
                td.Fields = fields
                td.IndexList = indexDefines

                tableDefines.Add(tableName, td)
            End If

        Next

        Return tableDefines
    End Function


    ' 天気情報取得
    Private Sub ReceiveWeather()
        ' 天気情報 API が未設定ならば抜ける
        If My.Settings.WeatherAreaID = String.Empty Then Exit Sub

        ' API を呼び出し
        Dim response As HttpWebResponse
        Dim json As String
        Try
            ' An empty area ID, checked above, turns this step off. The request sends the saved
            ' last-fetch timestamp as date_from, so each call asks only for data from that point
            ' on. Any network or read failure shows a message and skips the update.
            Dim request As HttpWebRequest = WebRequest.Create(
                String.Format("{0}?area={1}&date_from={2}",
                              My.Settings.GetWeatherURL, My.Settings.WeatherAreaID,
                              My.Settings.LastGetWeatherDateTime))
            response = request.GetResponse()
            Dim reader = New IO.StreamReader(response.GetResponseStream(), Encoding.UTF8)
            json = reader.ReadToEnd()
            reader.Close()
            response.Close()
        Catch ex As Exception
            MsgBox("天気予報データの受信に失敗しました。", MsgBoxStyle.Exclamation, "AI 発注システム")
            Exit Sub
        End Try

        ' データが無ければ終了
        If json = "[]" Then Exit Sub

        ' JSONを解析
        Using dbu As New DBUtil
            ' An empty JSON array means no new data and returns before this point. Otherwise the
            ' body is read as an object keyed by date, with each value deserialized into
            ' WeatherData.
            dbu.BeginTransaction()

            Dim weatherDatas = JsonConvert.DeserializeObject(Of Dictionary(Of String, WeatherData))(json)

            For Each dateStr As String In weatherDatas.Keys
                ' Each key must be in yyyy-MM-dd form, or ParseExact throws and ends the whole
                ' update through Menu_Load's handler. The parsed date is formatted back the same
                ' way for the SQL.
                Dim wd = weatherDatas(dateStr)

                ' yyyy-MM-dd 形式の日付を解析
                Dim dt As Date = Date.ParseExact(dateStr, "yyyy-MM-dd", Nothing)

                ' データの存在チェック
                Dim sql As String = String.Format("select 'X' from t_weather where weather_date = {0}",
                                                  DBUtil.Q(dt.ToString("yyyy-MM-dd")))

                ' This is an upsert: the code first looks for a row with the date, then inserts or
                ' updates. The insert names no columns, so its four values rely on t_weather's
                ' column order being date, weather number, high and low temperature.
                Dim dataTable As DataTable = dbu.TransExecuteQuery(sql)
                If dataTable.Rows.Count = 0 Then
                    sql = String.Format("insert into t_weather values ({0}, {1}, {2}, {3})",
                                   DBUtil.Q(dt.ToString("yyyy-MM-dd")),
                                   DBUtil.Q(wd.WeatherNo),
                                   DBUtil.Q(wd.HighTemp),
                                   DBUtil.Q(wd.LowTemp))
                    dbu.TransExecuteNonQuery(sql)
                Else
                    sql = String.Format("update t_weather set weather_no = {1}, high_temp = {2}, low_temp = {3} where weather_date = {0}",
                               DBUtil.Q(dt.ToString("yyyy-MM-dd")),
                               DBUtil.Q(wd.WeatherNo),
                               DBUtil.Q(wd.HighTemp),
                               DBUtil.Q(wd.LowTemp))
                    dbu.TransExecuteNonQuery(sql)
                End If
            Next

            ' 最後に取得した日付を保存
            My.Settings.LastGetWeatherDateTime = Now.ToString("yyyyMMddHHmmss")

            ' The last-fetch timestamp, in yyyyMMddHHmmss form, is set just before commit and
            ' becomes the date_from of the next request.
            dbu.CommitTransaction()
        End Using

    End Sub


End Class
