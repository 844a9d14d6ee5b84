Imports System.IO

Public Class DBUtilTests
    Inherits TestFolder

    <Fact>
    Public Sub CommittedTransactionStaysAndRolledBackOneGoes()
        ' The table is made through the shared static call, outside any transaction.
        DBUtil.ExecuteNonQuery("create table t_test (name text)")
        Using db As New DBUtil
            db.BeginTransaction()
            db.TransExecuteNonQuery("insert into t_test values ('kept')")
            db.CommitTransaction()
            db.BeginTransaction()
            db.TransExecuteNonQuery("insert into t_test values ('dropped')")
            ' Inside the open transaction the uncommitted row is already visible on the same
            ' connection, giving 2.
            Assert.Equal(2, db.TransExecuteQuery("select * from t_test").Rows.Count)
            ' Rolling back removes only the second insert; the first was committed and survives,
            ' leaving one row.
            db.RollbackTransaction()
        End Using
        Dim dt As DataTable = DBUtil.ExecuteQuery("select name from t_test")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("kept", dt.Rows(0)("name"))
    End Sub

    <Fact>
    Public Sub QuotedValuesRoundTripThroughTheDatabase()
        ' Q doubles embedded quotes and wraps text in quotes, maps an empty string and DBNull to
        ' bare NULL, booleans to 1 and 0, dates to a quoted yyyy-MM-dd HH:mm:ss form and decimals
        ' to an unquoted number.
        Assert.Equal("'O''Brien'", DBUtil.Q("O'Brien"))
        Assert.Equal("NULL", DBUtil.Q(String.Empty))
        Assert.Equal("NULL", DBUtil.Q(DBNull.Value))
        Assert.Equal("1", DBUtil.Q(True))
        Assert.Equal("0", DBUtil.Q(False))
        Assert.Equal("'2024-03-05 06:07:08'", DBUtil.Q(New Date(2024, 3, 5, 6, 7, 8)))
        Assert.Equal("12.5", DBUtil.Q(12.5D))

        DBUtil.ExecuteNonQuery("create table t_test (name text, flag integer, at text)")
        ' One statement inserts two rows, so ExecuteNonQuery reports 2; the second row takes NULL
        ' for its name and its time.
        Dim count As Integer = DBUtil.ExecuteNonQuery(String.Format("insert into t_test values ({0}, {1}, {2}), ({3}, {4}, {5})",
            DBUtil.Q("O'Brien"), DBUtil.Q(True), DBUtil.Q(New Date(2024, 3, 5)), DBUtil.Q(""), DBUtil.Q(False), DBUtil.Q(Nothing)))
        Assert.Equal(2, count)
        ' Ordering by flag descending puts the True row, stored as 1, first.
        Dim dt As DataTable = DBUtil.ExecuteQuery("select * from t_test order by flag desc")
        Assert.Equal("O'Brien", dt.Rows(0)("name"))
        ' SQLite hands integers back as Long, hence 1L.
        Assert.Equal(1L, dt.Rows(0)("flag"))
        ' A date without a time is stored with midnight, as Q formats it.
        Assert.Equal("2024-03-05 00:00:00", dt.Rows(0)("at"))
        Assert.True(IsDBNull(dt.Rows(1)("name")))
        Assert.Equal(String.Empty, DBUtil.NullToStr(dt.Rows(1)("name")))
        ' NullToStr and NullToZero turn a NULL read back into an empty string and zero.
        Assert.Equal(0D, DBUtil.NullToZero(dt.Rows(1)("at")))
    End Sub

    <Fact>
    Public Sub BackupMakesANumberedDatedCopyAndRemovesCopiesOlderThanAWeek()
        DBUtil.ExecuteNonQuery("create table t_test (name text)")
        Directory.CreateDirectory("DBBackup")
        ' Backup names are aio.db. plus the date as yyyyMMdd plus a two-digit sequence; one copy
        ' eight days old and one seven days old probe the age limit.
        Dim old As String = Path.Combine("DBBackup", "aio.db." & Today.AddDays(-8).ToString("yyyyMMdd") & "01")
        Dim recent As String = Path.Combine("DBBackup", "aio.db." & Today.AddDays(-7).ToString("yyyyMMdd") & "01")
        File.WriteAllText(old, "")
        File.WriteAllText(recent, "")

        ' Two backups on the same day take sequence 01 and then 02.
        DBUtil.Backup()
        DBUtil.Backup()

        Dim stamp As String = Today.ToString("yyyyMMdd")
        ' The eight-day copy is deleted while the seven-day one is kept, so copies up to seven
        ' days old survive.
        Assert.False(File.Exists(old))
        Assert.True(File.Exists(recent))
        ' The 01 copy matches the live database file in length.
        Assert.Equal(New FileInfo("aio.db").Length, New FileInfo(Path.Combine("DBBackup", "aio.db." & stamp & "01")).Length)
        Assert.True(File.Exists(Path.Combine("DBBackup", "aio.db." & stamp & "02")))
    End Sub
End Class

Public Class UtilTests

    <Fact>
    Public Sub RoundingGoesTowardOrAwayFromZeroForBothSigns()
        ' FloorZero truncates toward zero and CeilingZero rounds away from zero, in both the
        ' Decimal and Double overloads: 2.7 gives 2, -2.7 gives -2, 2.1 gives 3, -2.1 gives -3.
        Assert.Equal(2D, Util.FloorZero(2.7D))
        Assert.Equal(-2D, Util.FloorZero(-2.7D))
        Assert.Equal(-2.0, Util.FloorZero(-2.7))
        Assert.Equal(3D, Util.CeilingZero(2.1D))
        Assert.Equal(-3D, Util.CeilingZero(-2.1D))
        Assert.Equal(-3.0, Util.CeilingZero(-2.1))
        ' RoundZero rounds halves away from zero, so 2.5 gives 3 and -2.5 gives -3 where banker's
        ' rounding would give 2 and -2; with 2 digits, -1.245 gives -1.25.
        Assert.Equal(3D, Util.RoundZero(2.5D))
        Assert.Equal(-3D, Util.RoundZero(-2.5D))
        Assert.Equal(-3.0, Util.RoundZero(-2.5))
        Assert.Equal(-1.25D, Util.RoundZero(-1.245D, 2))
    End Sub

    <Fact>
    Public Sub CheckDigitM10W1WeighsFromTheRightAndRefusesLongCodes()
        ' Expected digits: "123" gives 4, "55" gives 3, an empty code gives 0, and an 11-digit
        ' code is refused with an empty string.
        Assert.Equal("4", Util.CheckDigitM10W1("123"))
        Assert.Equal("0", Util.CheckDigitM10W1(""))
        Assert.Equal("3", Util.CheckDigitM10W1("55"))
        Assert.Equal(String.Empty, Util.CheckDigitM10W1("12345678901"))
    End Sub
End Class

Public Class RadioButtonColumnTests

    <Fact>
    Public Sub AClickOnScreenPicksOneCellOfItsGroupInTheRow()
        Dim table As New DataTable
        table.Columns.Add("hand", GetType(Boolean))
        table.Columns.Add("ai", GetType(Boolean))
        table.Rows.Add(True, False)
        table.Rows.Add(True, False)
        Using form As New Form With {.Size = New Size(400, 200)}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .AllowUserToAddRows = False}
            For Each name As String In {"hand", "ai"}
                ' Both columns share the group "order", so within a row only one of them can be
                ' True.
                grid.Columns.Add(New DataGridViewRadioButtonColumn With {.Name = name, .DataPropertyName = name, .GroupName = "order"})
            Next
            form.Controls.Add(grid)
            grid.DataSource = table
            form.Show()
            Application.DoEvents()
            Dim changed As New List(Of Integer)
            AddHandler grid.CellValueChanged, Sub(sender, e) changed.Add(e.ColumnIndex)
            ' The click lands 8 pixels inside the ai cell of the second row; EndEdit commits it to
            ' the DataTable, so that row flips to False|True and the first row is untouched.
            ClickOn(grid, grid.GetCellDisplayRectangle(1, 1, False).Location + New Size(8, 8))
            grid.EndEdit()
            Assert.Equal({"True|False", "False|True"}, table.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
            ' each changed cell is reported under its own column
            Assert.Equal(changed.Where(Function(c) c = 0).Count(), changed.Where(Function(c) c = 1).Count())
        End Using
    End Sub
End Class
