Imports System.IO

Public Class CodeNameMasterTests
    Inherits TestFolder

    ''' <summary>
    ''' xUnit builds a new instance for every Fact, so each test starts from the data CreateShop
    ''' lays down.
    ''' </summary>
    Public Sub New()
        CreateShop()
    End Sub

    ''' <summary>
    ''' The form is shown and messages are pumped before choosing, so its load handlers have filled
    ''' the category list that Choose searches.
    ''' </summary>
    Private Function OpenMaster(category As String) As AIOrder.AO1022B
        Dim form As New AIOrder.AO1022B
        form.Show()
        Application.DoEvents()
        Choose(form, category)
        Return form
    End Function

    Private Sub Choose(form As AIOrder.AO1022B, category As String)
        Dim list As ComboBox = Ctl(Of ComboBox)(form, "ddlKbnCode")
        ' The category is matched by DropDownListData.Key, not by the displayed text; First throws
        ' if no item has that key, and DoEvents lets the reload that the selection triggers finish
        ' before callers read the grid.
        list.SelectedItem = list.Items.Cast(Of DropDownListData).First(Function(i) i.Key = category)
        Application.DoEvents()
    End Sub

    Private Sub ClickCell(grid As AIODataGridView, column As Integer, row As Integer)
        ' The 5-pixel offset puts the click inside the cell instead of on its top-left border.
        ClickOn(grid, grid.GetCellDisplayRectangle(column, row, False).Location + New Size(5, 5))
    End Sub

    Private Function Names(form As AIOrder.AO1022B) As DataTable
        ' The grid is bound to a DataView, so the rows read here are those of its underlying
        ' table.
        Return CType(Ctl(Of AIODataGridView)(form, "dgvNameValueList").DataSource, DataView).Table
    End Function

    <Fact>
    Public Sub ACategoryShowsItsNamesUnderItsOwnHeadings()
        Using form As AIOrder.AO1022B = OpenMaster("001")
            ' Category 001 labels Value5 as lead time and shows Value6 while hiding Value1;
            ' switching to 004 relabels and shows Value1 and hides Value5, so headings and
            ' visibility follow the chosen category.
            Assert.Equal({"001: 取引先", "004: 発注部門"}, Ctl(Of ComboBox)(form, "ddlKbnCode").Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal({"S01", "S02"}, Names(form).Rows.Cast(Of DataRow).Select(Function(r) r("name_code")))
            Dim grid As AIODataGridView = Ctl(Of AIODataGridView)(form, "dgvNameValueList")
            Assert.Equal("リードタイム", grid.Columns("Value5").HeaderText)
            Assert.True(grid.Columns("Value6").Visible)
            Assert.False(grid.Columns("Value1").Visible)

            Choose(form, "004")
            Assert.Equal("部門", grid.Columns("Value1").HeaderText)
            Assert.True(grid.Columns("Value1").Visible)
            Assert.False(grid.Columns("Value5").Visible)
            Assert.Equal({"010", "020"}, Names(form).Rows.Cast(Of DataRow).Select(Function(r) r("name_code")))
        End Using
    End Sub

    <Fact>
    Public Sub F3RemovesTheRowPickedInTheGridAndF9DeletesIt()
        Using form As AIOrder.AO1022B = OpenMaster("001")
            Dim grid As AIODataGridView = Ctl(Of AIODataGridView)(form, "dgvNameValueList")
            ' Column 1 of row 1 picks the second name, S02; F3 drops it from the grid only, and F9
            ' writes the removal, answered by one message.
            ClickCell(grid, 1, 1)
            PressKey(form, Keys.F3)
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                Assert.Equal({"更新しました。"}, answers.Messages)
            End Using
            Assert.Equal({"S01|青果卸"}, Rows("select name_code, name from m_kbn_name where kbn_code = '001' order by name_code"))
        End Using
    End Sub

    <Fact>
    Public Sub RowsTypedIntoTheGridAreWrittenByF9ButNoDoubleCode()
        Using program As New RunningProgram(Path.GetFullPath("home"), "AO1022B.exe")
            ' The screen coordinates assume the program's default window layout: this click lands
            ' in the first row's name and the next one in the new-row code cell.
            program.Click(140, 178)
            program.Type("Fruit")
            program.Click(80, 238)
            For Each value As String In {"S01", "Fish", "1"}
                program.Type(value)
                program.Keys("Tab")
            Next
            ' The new row repeats S01, so the whole F9 is refused: Return dismisses the message,
            ' and the Fruit rename is not written either.
            program.Keys("F9 Return")
            Assert.Equal({"S01|青果卸|2", "S02|日配卸|1"}, Rows("select name_code, name, value5 from m_kbn_name where kbn_code = '001' order by name_code"))

            ' Retyping the new row's code as S03 clears the clash, and the next F9 writes both the
            ' rename and the new row.
            program.Click(80, 238)
            program.Type("S03")
            program.Keys("Tab F9 Return")
            ' a code changed in the grid renames its row
            program.Click(80, 208)
            program.Type("S05")
            program.Keys("Tab F9 Return")
            ' Close returns the exit code, and the database is checked only after the process has
            ' ended.
            Assert.Equal(0, program.Close())
        End Using
        Assert.Equal({"S01|Fruit|2", "S03|Fish|1", "S05|日配卸|1"}, Rows("select name_code, name, value5 from m_kbn_name where kbn_code = '001' order by name_code"))
    End Sub

    <Fact>
    Public Sub UnsavedChangesAreAskedAboutAndNoKeepsThem()
        Using form As AIOrder.AO1022B = OpenMaster("001")
            Dim grid As AIODataGridView = Ctl(Of AIODataGridView)(form, "dgvNameValueList")
            ' Merely clicking cells is not a change, so switching categories away and back asks
            ' nothing.
            ClickCell(grid, 1, 1)
            ClickCell(grid, 1, 0)
            Using answers As New DialogAnswers
                Choose(form, "004")
                Choose(form, "001")
                Assert.Empty(answers.Messages)
            End Using

            ClickCell(grid, 1, 0)
            ' xdotool sends real key presses to the cell editor that the click opened.
            RunningProgram.Xdotool("type --delay 100 Unsaved")
            Application.DoEvents()
            Using answers As New DialogAnswers
                Choose(form, "004")
                ' Without AnswerYes the prompt is declined, so the category stays 001 and the
                ' typed name stays in the table.
                Assert.Single(answers.Messages)
            End Using
            Assert.Equal("001", CType(Ctl(Of ComboBox)(form, "ddlKbnCode").SelectedItem, DropDownListData).Key)
            Assert.Equal("Unsaved", Names(form).Rows(0)("name"))

            Using answers As New DialogAnswers
                ' Closing with unsaved edits asks as well; declining keeps the form open, and only
                ' a Yes answer hides it.
                PressKey(form, Keys.F12)
                Assert.Single(answers.Messages)
            End Using
            Assert.True(form.Visible)
            Using New DialogAnswers With {.AnswerYes = True}
                PressKey(form, Keys.F12)
            End Using
            Assert.False(form.Visible)
        End Using
    End Sub
End Class
