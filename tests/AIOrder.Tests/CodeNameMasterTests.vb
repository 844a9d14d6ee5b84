Public Class CodeNameMasterTests
    Inherits TestFolder

    Public Sub New()
        CreateShop()
    End Sub

    Private Function OpenMaster(category As String) As AIOrder.AO1022B
        Dim form As New AIOrder.AO1022B
        form.Show()
        Application.DoEvents()
        Choose(form, category)
        Return form
    End Function

    Private Sub Choose(form As AIOrder.AO1022B, category As String)
        Dim list As ComboBox = Ctl(Of ComboBox)(form, "ddlKbnCode")
        list.SelectedItem = list.Items.Cast(Of DropDownListData).First(Function(i) i.Key = category)
        Application.DoEvents()
    End Sub

    Private Function Names(form As AIOrder.AO1022B) As DataTable
        Return CType(Ctl(Of AIODataGridView)(form, "dgvNameValueList").DataSource, DataView).Table
    End Function

    <Fact>
    Public Sub ACategoryShowsItsNamesUnderItsOwnHeadings()
        Using form As AIOrder.AO1022B = OpenMaster("001")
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
            ClickOn(grid, grid.GetCellDisplayRectangle(1, 1, False).Location + New Size(5, 5))
            PressKey(form, Keys.F3)
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                Assert.Equal({"更新しました。"}, answers.Messages)
            End Using
            Assert.Equal({"S01|青果卸"}, Rows("select name_code, name from m_kbn_name where kbn_code = '001' order by name_code"))
        End Using
    End Sub

    <Fact>
    Public Sub F9WritesAddedAndChangedRowsButNoDoubleCode()
        Using form As AIOrder.AO1022B = OpenMaster("001")
            Names(form).Rows(0)("name") = "青果卸売"
            Dim added As DataRow = Names(form).NewRow()
            added("name_code") = "S03"
            added("name") = "鮮魚卸"
            added("value5") = "1"
            Names(form).Rows.Add(added)
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                Assert.Equal({"更新しました。"}, answers.Messages)
            End Using
            Assert.Equal({"S01|青果卸売|2", "S02|日配卸|1", "S03|鮮魚卸|1"}, Rows("select name_code, name, value5 from m_kbn_name where kbn_code = '001' order by name_code"))

            added = Names(form).NewRow()
            added("name_code") = "S03"
            Names(form).Rows.Add(added)
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                Assert.Equal({"名称コード ""S03"" が重複しています。"}, answers.Messages)
            End Using
            Assert.Equal(3, Rows("select name_code from m_kbn_name where kbn_code = '001'").Count)
        End Using
    End Sub

    <Fact>
    Public Sub UnsavedChangesAreAskedAboutAndNoKeepsThem()
        Using form As AIOrder.AO1022B = OpenMaster("001")
            Names(form).Rows(0)("name") = "未保存"
            Using answers As New DialogAnswers
                Choose(form, "004")
                Assert.Single(answers.Messages)
            End Using
            Assert.Equal("001", CType(Ctl(Of ComboBox)(form, "ddlKbnCode").SelectedItem, DropDownListData).Key)
            Assert.Equal("未保存", Names(form).Rows(0)("name"))

            Using answers As New DialogAnswers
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
