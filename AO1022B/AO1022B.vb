' Edits the m_kbn_name master one category at a time. The category list is filled first; choosing
' a category fills the grid with that category's rows and captions the ten value columns from the
' category's own "000" row. _currentKbn records which category the grid holds. Switching category
' and closing both call HasUncommittedRows and let the user keep unsaved edits. F3 only marks rows
' deleted in the grid, and nothing reaches the database until F9 writes all pending changes in one
' transaction and reloads.
Option Explicit On

Public Class AO1022B
    Inherits AIOrder.BaseForm

    ''' <summary>
    ''' Key of the category whose rows the grid holds. It is set only after LoadNameList has rebound
    ''' the grid, and the category handler compares it with the list's selection. It is Nothing
    ''' until the first category loads.
    ''' </summary>
    Private _currentKbn As String

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub AO1022B_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Try
            '区分ドロップダウンリストデータロード
            LoadKbnList()
            'Function
            EnabledFunctions(FunctionKey.F3) = True
            FunctionGuide(FunctionKey.F3) = "行削除"
            EnabledFunctions(FunctionKey.F9) = True
            FunctionGuide(FunctionKey.F9) = "入力完了"
            EnabledFunctions(FunctionKey.F12) = True
            FunctionGuide(FunctionKey.F12) = "終了"

        Catch ex As Exception
            Util.ShowCriticalMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' フォームクローズイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub AO1022B_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Setting e.Cancel keeps the form open with the edits intact; answering Yes lets it
            ' close, and the pending changes are never written.
            If HasUncommittedRows() Then
                If MsgBox("変更が保存されていません。" & vbCrLf &
                          "変更を破棄して画面を閉じてもよろしいですか?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "AI 発注システム") = MsgBoxResult.No Then
                    e.Cancel = True
                End If

            End If
        Catch ex As Exception
            Util.ShowCriticalMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 区分ドロップダウンリストセレクト
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ddlKbnCode_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlKbnCode.SelectedValueChanged
        Try
            Dim selectedItemData As DropDownListData = CType(ddlKbnCode.SelectedItem, DropDownListData)
            ' Putting the old item back below raises this event again. Its key then equals
            ' _currentKbn, so this test stops a second prompt and a reload.
            If selectedItemData.Key <> _currentKbn Then
                If HasUncommittedRows() Then
                    If MsgBox("現在選択されている区分の変更が保存されていません。" & vbCrLf &
                          "変更を破棄して区分を変更してもよろしいですか?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "AI 発注システム") = MsgBoxResult.No Then
                        ' The old item is found again by key in the bound list; the grid and its
                        ' unsaved rows stay as they were.
                        ddlKbnCode.SelectedItem = SearchDropDownItem(_currentKbn)
                        Exit Sub
                    End If
                End If
                ' Reloading binds a fresh DataView, which drops any pending edits, and moves
                ' _currentKbn to the new key.
                LoadNameList(selectedItemData.Key)

            End If
        Catch ex As Exception
            Util.ShowCriticalMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' F3押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub AO1022B_FunctionKeyDown(sender As Object, e As KeyEventArgs) Handles Me.FunctionKeyDown
        Try
            Select Case e.KeyCode
                Case Keys.F3
                    ' The selection is copied to a list first because each delete changes the
                    ' grid's rows, and with them SelectedRows, during the loop.
                    For Each target As DataGridViewRow In dgvNameValueList.SelectedRows.Cast(Of DataGridViewRow).ToList()
                        ' The new-row placeholder has no DataRowView behind it, so it is skipped.
                        If target.IsNewRow = False Then
                            dgvNameValueList.CurrentCell = Nothing
                            ' Rows loaded from the database are only marked Deleted, so
                            ' RegisterGridData can still send their delete statement; rows added
                            ' since the load are removed outright.
                            CType(target.DataBoundItem, DataRowView).Delete()
                        End If
                    Next
                Case Keys.F9
                    RegisterGridData()
                Case Keys.F12
                    Me.Close()
            End Select
        Catch ex As Exception
            Util.ShowCriticalMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 区分ドロップダウンリストデータロード
    ''' </summary>
    Private Sub LoadKbnList()

        ' The category list is the kbn_code "000" rows, the category master "000" itself included;
        ' each row's name_code becomes a selectable category key.
        Dim dataTbl As DataTable = DBUtil.ExecuteQuery(String.Format("select * from m_kbn_name where kbn_code = '{0}'", Constants.KbnCodeKbnNameMaster))
        Dim listData As New DropDownListDataList

        For Each dr As DataRow In dataTbl.Rows
            Dim dropDownData As New DropDownListData
            ' NullToStr turns a database null into a string, so keys can be compared with
            ' _currentKbn.
            dropDownData.Key = DBUtil.NullToStr(dr("name_code"))
            dropDownData.Value = DBUtil.NullToStr(dr("name"))
            listData.Add(dropDownData)
        Next

        ' Rebinding replaces the whole list; RegisterGridData calls this again after the category
        ' master itself is saved.
        ddlKbnCode.DataSource = listData

    End Sub

    ''' <summary>
    ''' 名称マスタデータロード
    ''' </summary>
    ''' <param name="kbnCode"></param>
    Private Sub LoadNameList(kbnCode As String)


        'ヘッダー名称更新
        Dim valueDataTbl As DataTable = DBUtil.ExecuteQuery(String.Format("select value1, value2, value3, value4, value5, value6, value7, value8, value9, value10 from m_kbn_name where kbn_code = '{0}' and name_code = {1}", "000", DBUtil.Q(kbnCode)))

        ' Without a header row, the value columns keep whatever captions and visibility they
        ' already had.
        If valueDataTbl.Rows.Count > 0 Then

            Dim valueDr As DataRow = valueDataTbl.Rows(0)
            Dim colName As String
            Dim valueColumn As DataGridViewColumn

            ' Grid columns Value1 to Value10 match value1 to value10 of the header row: a non-null
            ' value becomes the caption and shows the column, and a null hides it. For example, a
            ' header row with only value1 and value2 set leaves two visible value columns.
            For i As Integer = 1 To 10

                colName = String.Format("Value{0}", i)
                valueColumn = dgvNameValueList.Columns(colName)

                If valueDr(colName) IsNot DBNull.Value Then
                    valueColumn.HeaderText = CStr(valueDr(colName))
                    valueColumn.Visible = True
                Else
                    valueColumn.Visible = False
                End If
            Next

        End If

        '名称データグリッドに設定
        Dim nameDataTbl As DataTable = DBUtil.ExecuteQuery(String.Format("select name_code, name, value1, value2, value3, value4, value5, value6, value7, value8, value9, value10 from m_kbn_name where kbn_code = {0}", DBUtil.Q(kbnCode)))
        ' The rows of the freshly bound view all start Unchanged, so HasUncommittedRows reports
        ' False straight after a load.
        dgvNameValueList.EndEdit()
        dgvNameValueList.DataSource = New DataView(nameDataTbl)

        ' This runs only after both queries succeed; if one throws, _currentKbn keeps the previous
        ' key.
        _currentKbn = kbnCode


    End Sub

    ''' <summary>
    ''' データ未登録行の有無
    ''' </summary>
    ''' <returns></returns>
    Private Function HasUncommittedRows() As Boolean
        Dim result As Boolean = False
        ' A value typed into the grid counts too: under Mono it stays in the editor, or in its row's
        ' edit, when the focus moves to the category list or F12 is pressed.
        dgvNameValueList.EndEdit()
        ' This is Nothing before the first category load, and the result then stays False.
        Dim dataView As DataView = CType(dgvNameValueList.DataSource, DataView)

        If dataView IsNot Nothing Then
            For Each rowView As DataRowView In dataView
                ' Ending each existing row's edit commits its proposed values, so the RowState
                ' test below can see them.
                If Not rowView.IsNew Then rowView.EndEdit()
            Next
            ' Table.Rows is scanned rather than the view, because the view no longer lists rows
            ' marked Deleted; that way an F3 deletion counts as a change.
            For Each row As DataRow In dataView.Table.Rows
                If row.RowState <> DataRowState.Unchanged Then
                    result = True
                    Exit For
                End If
            Next

        End If

        Return result

    End Function


    ''' <summary>
    ''' Linear search over the bound list by key; it returns Nothing when no item matches.
    ''' </summary>
    Private Function SearchDropDownItem(key As String) As DropDownListData
        Dim targetItem As DropDownListData = Nothing

        For Each item As DropDownListData In ddlKbnCode.DataSource
            If item.Key = key Then
                targetItem = item
                Exit For
            End If
        Next

        Return targetItem

    End Function

    ''' <summary>
    ''' Each DataRow of the grid's table becomes an insert, update or delete under the selected
    ''' category, according to its RowState. Rows are first checked for duplicate name codes, all
    ''' statements run in one transaction, and the grid is then reloaded.
    ''' </summary>
    Private Sub RegisterGridData()

        Dim selectedItemData As DropDownListData = CType(ddlKbnCode.SelectedItem, DropDownListData)

        Dim dataView As DataView = CType(dgvNameValueList.DataSource, DataView)

        Try


            If dataView IsNot Nothing Then

                Using db As New DBUtil()

                    Dim sql As String

                    db.BeginTransaction()

                    For Each row As DataRow In dataView.Table.Rows

                        '削除かnameコードが設定された行のみ登録対象にする
                        If (row.RowState <> DataRowState.Deleted) AndAlso
                               ((row("name_code") Is DBNull.Value) OrElse (row("name_code") = String.Empty)) Then
                            ' The Deleted test comes first because reading name_code from a
                            ' deleted row would throw; a blank row that is not deleted is neither
                            ' checked nor written.
                            Continue For
                        End If

                        'チェック処理
                        If row.RowState <> DataRowState.Deleted Then

                            '名称コード重複チェック
                            Dim count As Integer = 0
                            ' This counts non-deleted rows with the same name_code, the row itself
                            ' included, so a count above 1 means a duplicate. For example, two
                            ' rows both coded "01" give a count of 2 each.
                            For Each otherRow As DataRow In dataView.Table.Rows
                                If (otherRow.RowState <> DataRowState.Deleted AndAlso (otherRow("name_code").Equals(row("name_code")))) Then
                                    count += 1
                                End If
                            Next
                            If count > 1 Then
                                MsgBox(String.Format("名称コード ""{0}"" が重複しています。", row("name_code")), MsgBoxStyle.Exclamation, "AI 発注システム")
                                ' Leaving here skips CommitTransaction, so the statements already
                                ' sent are not committed and the grid keeps its changes.
                                Exit Sub
                            End If

                        End If

                        sql = String.Empty
                        ' An Unchanged row leaves sql empty, so nothing is sent for it.
                        Select Case row.RowState
                            Case DataRowState.Added '追加
                                sql = String.Format("insert into m_kbn_name (kbn_code, name_code, name, value1, value2, value3, value4, value5, value6, value7, value8, value9, value10) values ({0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8}, {9}, {10}, {11}, {12})",
                                                   DBUtil.Q(selectedItemData.Key), DBUtil.Q(row("name_code")), DBUtil.Q(row("name")), DBUtil.Q(row("value1")), DBUtil.Q(row("value2")), DBUtil.Q(row("value3")), DBUtil.Q(row("value4")),
                                                   DBUtil.Q(row("value5")), DBUtil.Q(row("value6")), DBUtil.Q(row("value7")), DBUtil.Q(row("value8")), DBUtil.Q(row("value9")), DBUtil.Q(row("value10")))
                            Case DataRowState.Modified '更新
                                ' The where clause uses the Original name_code, so a row whose
                                ' code was edited still finds its stored record, while the set
                                ' clause writes the new code.
                                sql = String.Format("update m_kbn_name set name_code = {1}, name = {2}, value1 = {3}, value2 = {4}, value3 = {5}, value4 = {6}, value5 = {7}, value6 = {8}, value7 = {9}, value8 = {10}, value9 = {11}, value10 = {12} where kbn_code = {0} and name_code = {13}",
                                        DBUtil.Q(selectedItemData.Key), DBUtil.Q(row("name_code")), DBUtil.Q(row("name")), DBUtil.Q(row("value1")), DBUtil.Q(row("value2")), DBUtil.Q(row("value3")), DBUtil.Q(row("value4")),
                                        DBUtil.Q(row("value5")), DBUtil.Q(row("value6")), DBUtil.Q(row("value7")), DBUtil.Q(row("value8")), DBUtil.Q(row("value9")), DBUtil.Q(row("value10")), DBUtil.Q(row("name_code", DataRowVersion.Original)))
                            Case DataRowState.Deleted '削除
                                ' A deleted row's current values cannot be read, so its key comes
                                ' from the Original version.
                                sql = String.Format("delete from m_kbn_name where kbn_code = {0} and name_code = {1}",
                                        DBUtil.Q(selectedItemData.Key), DBUtil.Q(row("name_code", DataRowVersion.Original)))
                        End Select

                        If sql <> String.Empty Then
                            db.TransExecuteNonQuery(sql)
                        End If
                    Next
                    db.CommitTransaction()
                End Using
                ' Saving the category master can add, rename or remove categories, so the category
                ' list is rebuilt as well.
                If selectedItemData.Key = Constants.KbnCodeKbnNameMaster Then
                    LoadKbnList()
                End If
                ' Reloading returns every row to Unchanged, so the close and category-change
                ' prompts no longer fire.
                LoadNameList(selectedItemData.Key)
                MsgBox("更新しました。", MsgBoxStyle.Information, "AI 発注システム")
            End If

        Catch ex As Exception
            ' If anything fails, the success message and the reload are skipped and the grid keeps
            ' its pending rows.
            Util.ShowCriticalMessage(ex)
        End Try
    End Sub


    Private Sub dgvNameValueList_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvNameValueList.CellEnter
        Try
            Dim dgvNameValue As AIODataGridView = CType(sender, AIODataGridView)

            ' Editing opens as soon as a cell is entered, so the user can type without pressing a
            ' key to start.
            If TypeOf dgvNameValue.Columns(e.ColumnIndex) Is DataGridViewTextBoxColumn AndAlso Not dgvNameValue.Rows(e.RowIndex).IsNewRow Then
                ' Entering a text cell starts editing with its text selected. On the new row typing
                ' starts it: Mono's grid would edit the new row before adding its DataRowView.
                dgvNameValue.BeginEdit(True)
            ElseIf TypeOf dgvNameValue.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
                Dim cmbColumn As DataGridViewComboBoxColumn = CType(dgvNameValue.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)

                'ComboBoxが未設定値の場合に先頭のitemを設定する
                If dgvNameValue.Item(e.ColumnIndex, e.RowIndex).Value Is DBNull.Value Then

                    If TypeOf cmbColumn.DataSource Is DataTable Then
                        Dim targetTable As DataTable = CType(cmbColumn.DataSource, DataTable)

                        If targetTable.Rows.Count > 0 Then
                            dgvNameValue.Item(e.ColumnIndex, e.RowIndex).Value = targetTable.Rows(0)(cmbColumn.ValueMember)
                        End If
                    ElseIf TypeOf cmbColumn.DataSource Is DropDownListDataList Then
                        Dim targetList As DropDownListDataList = CType(cmbColumn.DataSource, DropDownListDataList)

                        If targetList.Count > 0 Then
                            dgvNameValue.Item(e.ColumnIndex, e.RowIndex).Value = targetList(0).Key
                        End If
                    End If


                End If
                ' F4 is sent whether or not a default was set, so the combo box's list drops down
                ' as soon as the cell is entered.
                SendKeys.Send("{F4}")
            End If

        Catch ex As Exception
            Util.ShowCriticalMessage(ex)
        End Try

    End Sub

End Class
