''' <summary>
''' Tests the base form's function keys and the two-tier grid control. KeyForm raises OnKeyDown
''' straight from the test, so no keyboard focus is needed, and the guide's F9 button is reached
''' through its private field. The grid tests build two header columns and two field columns of two
''' tiers each over a two-row table. They then call the grid's private drawing routine and its mouse
''' and key handlers directly, and check pixel colours and the events raised. Positions assume
''' 100-pixel columns, a 30-pixel header and 30-pixel tiers, so row r's tier t starts at y = 30 +
''' 60r + 30t.
''' </summary>
Public Class BaseFormTests

    Private Class KeyForm
        Inherits BaseForm
        ''' <summary>
        ''' Exposes the protected OnKeyDown, so a key reaches the form without the keyboard.
        ''' </summary>
        Public Sub Press(key As Keys)
            OnKeyDown(New KeyEventArgs(key))
        End Sub
    End Class

    <Fact>
    Public Sub FunctionKeysAndGuideButtonsReachFunctionKeyDown()
        Using form As New KeyForm
            Dim pressed As New List(Of Keys)
            AddHandler form.FunctionKeyDown, Sub(sender, e) pressed.Add(e.KeyCode)
            form.ProgramTitle = "発注入力"
            form.EnabledFunctions(BaseForm.FunctionKey.F9) = True
            form.FunctionGuide(BaseForm.FunctionKey.F9) = "確認"
            form.Show()
            Application.DoEvents()

            ' The integer index 9 reads the same entry as FunctionKey.F9.
            Assert.True(form.EnabledFunctions(9))
            Assert.False(form.EnabledFunctions(8))
            Assert.Equal("確認", form.FunctionGuide(9))
            ' F12 is reported though only F9 was enabled, the letter A is not reported, and the
            ' guide's F9 button raises the same event as the key.
            form.Press(Keys.F12)
            form.Press(Keys.A)
            Dim guide As FunctionKeyGuide = GetPrivate(form, "fkgFunctionKeyGuide")
            CType(GetPrivate(guide, "btnF9"), Button).PerformClick()
            Assert.Equal({Keys.F12, Keys.F9}, pressed.ToArray())

            ' Hiding the guide hides its control.
            form.TitleVisible = False
            form.FunctionGuideVisible = False
            Assert.False(guide.Visible)
        End Using
    End Sub
End Class

Public Class PsGridViewTests

    Private Function CreateGrid(table As DataTable) As Cyrilor.PsGridView
        Dim grid As New Cyrilor.PsGridView With {.Size = New Size(300, 200)}
        ' Columns are 100 pixels wide: x 0 to 99 holds the name, 100 to 199 the quantity, and
        ' nothing is drawn beyond 200.
        Dim hdc As New Cyrilor.HeaderColumn With {.Width = 100}
        hdc.Headers.Add(New Cyrilor.Header With {.Text = "品名"})
        grid.HeaderColumns.Add(hdc)
        hdc = New Cyrilor.HeaderColumn With {.Width = 100}
        hdc.Headers.Add(New Cyrilor.Header With {.Text = "発注数"})
        grid.HeaderColumns.Add(hdc)
        Dim fdc As New Cyrilor.FieldColumn
        ' The name tier is always red; the tier below takes its colour from the color column, an
        ' Integer code.
        fdc.Fields.Add(New Cyrilor.Field With {.DisplayMember = "name", .BackgroundColor = Color.Red})
        fdc.Fields.Add(New Cyrilor.Field With {.Text = "-", .BackColorMember = "color"})
        grid.FieldColumns.Add(fdc)
        fdc = New Cyrilor.FieldColumn
        ' Only the quantity tier is editable; the tier below it is empty.
        fdc.Fields.Add(New Cyrilor.Field With {.DisplayMember = "quantity", .Editable = True})
        fdc.Fields.Add(New Cyrilor.Field)
        grid.FieldColumns.Add(fdc)
        grid.DataSource = New DataView(table)
        Return grid
    End Function

    Private Function CreateTable() As DataTable
        Dim table As New DataTable
        table.Columns.Add("name", GetType(String))
        table.Columns.Add("quantity", GetType(Integer))
        table.Columns.Add("color", GetType(Integer))
        table.Rows.Add("りんご", 3, 3)
        ' The second row has nulls for both quantity and colour.
        table.Rows.Add("みかん", DBNull.Value, DBNull.Value)
        Return table
    End Function

    <Fact>
    Public Sub DrawsHeaderAndEachRowsTiersWithTheirColours()
        Using grid As Cyrilor.PsGridView = CreateGrid(CreateTable())
            Using bmp As New Bitmap(300, 200)
                Using g As Graphics = Graphics.FromImage(bmp)
                    ' The black background shows where the grid draws nothing, as at x = 250.
                    g.Clear(Color.Black)
                    CallPrivate(grid, "DrawTableImage", g, 0, 0)
                End Using
                ' header band 0-29, row 1 tier 0 at 30-59 (red), tier 1 at 60-89 (colour 3 = red),
                ' row 2 tier 1 at 120-149 white when its colour is null
                Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(50, 15).ToArgb())
                Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(90, 45).ToArgb())
                Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(90, 75).ToArgb())
                Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(90, 105).ToArgb())
                Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(90, 135).ToArgb())
                Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(250, 45).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ClickOpensTheEditorAndEnterWritesTheValueBack()
        Dim table As DataTable = CreateTable()
        Using form As New Form With {.ClientSize = New Size(320, 220)}
            Dim grid As Cyrilor.PsGridView = CreateGrid(table)
            form.Controls.Add(grid)
            form.Show()
            Application.DoEvents()
            Dim clicks As New List(Of Integer())
            Dim keys As New List(Of Integer())
            AddHandler grid.Click, Sub(s, e, sourceRow, row, column, tier) clicks.Add({sourceRow, row, column, tier})
            AddHandler grid.EditBoxKeyDown, Sub(s, e, sourceRow, row, column, tier) keys.Add({sourceRow, row, column, tier})

            Dim picture As Control = GetPrivate(grid, "picTableData")
            ' (150, 100) lies in column 1 and, since 100 = 30 + 60 + 10, in row 1, tier 0: the
            ' editable quantity, so an editor opens.
            CallPrivate(grid, "picTableData_MouseDown", picture, New MouseEventArgs(MouseButtons.Left, 1, 150, 100, 0))
            Assert.Equal({1, 1, 1, 0}, clicks.Single())
            Dim editor As TextBox = grid.Controls.OfType(Of TextBox).Single()
            ' Row 1's quantity is null, so the editor starts empty.
            Assert.Equal(String.Empty, editor.Text)

            editor.Text = "12"
            ' Enter writes 12 into the table, raises EditBoxKeyDown with the clicked cell and
            ' removes the editor.
            CallPrivate(grid, "txtEditBox_KeyDown", editor, New KeyEventArgs(Windows.Forms.Keys.Enter))
            Assert.Equal(12, table.Rows(1)("quantity"))
            Assert.Equal({1, 1, 1, 0}, keys.Single())
            Assert.Empty(grid.Controls.OfType(Of TextBox))

            ' (50, 45) is row 0's name tier, which is not editable: the click is reported but no
            ' editor opens.
            CallPrivate(grid, "picTableData_MouseDown", picture, New MouseEventArgs(MouseButtons.Left, 1, 50, 45, 0))
            Assert.Equal({0, 0, 0, 0}, clicks(1))
            Assert.Empty(grid.Controls.OfType(Of TextBox))

            ' a row added after the data source is edited like the others
            table.Rows.Add("ぶどう", DBNull.Value, DBNull.Value)
            ' ChangeData makes the grid take in the new row, which is then clickable at y = 160,
            ' row 2 tier 0.
            grid.ChangeData()
            CallPrivate(grid, "picTableData_MouseDown", picture, New MouseEventArgs(MouseButtons.Left, 1, 150, 160, 0))
            Assert.Equal({2, 2, 1, 0}, clicks(2))
            grid.Controls.OfType(Of TextBox).Single().Text = "7"
            CallPrivate(grid, "txtEditBox_KeyDown", grid.Controls.OfType(Of TextBox).Single(), New KeyEventArgs(Windows.Forms.Keys.Enter))
            Assert.Equal(7, table.Rows(2)("quantity"))

            ' before a data source is set the grid draws and takes clicks without failing
            grid.DataSource = Nothing
            Using bmp As New Bitmap(300, 200), g As Graphics = Graphics.FromImage(bmp)
                CallPrivate(grid, "DrawTableImage", g, 0, 0)
            End Using
            CallPrivate(grid, "picTableData_MouseDown", picture, New MouseEventArgs(MouseButtons.Left, 1, 150, 100, 0))
            ' The click without data raises no event, so the count stays at 3.
            Assert.Equal(3, clicks.Count)
        End Using
    End Sub
End Class
