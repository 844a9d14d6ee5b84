Imports System.IO

Imports System.Data.SqlClient
Imports System.Data.SQLite

''' <summary>
''' Keeps one SQLite connection to aio.db, a path relative to the working directory, open for the
''' object's lifetime. At most one transaction is tracked, and the Trans* methods join it when it is
''' open. The shared methods open a separate short-lived connection for each call.
''' </summary>
Public Class DBUtil
    Implements IDisposable

    Private _conn As SQLiteConnection
    ''' <summary>
    ''' Nothing whenever no transaction is open; Commit and Rollback reset it so Dispose and a later
    ''' BeginTransaction don't act on a finished transaction.
    ''' </summary>
    Private _tran As SQLiteTransaction

    Public Sub New()
        ' The connection opens here and stays open until Dispose, so instances belong in a Using
        ' block.
        _conn = New SQLiteConnection("Data Source=aio.db")
        _conn.Open()
        _tran = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' An uncommitted transaction is rolled back before closing, so leaving a Using block
        ' without CommitTransaction discards its changes.
        If _tran IsNot Nothing Then
            _tran.Rollback()
            _tran = Nothing
        End If
        If _conn IsNot Nothing Then
            _conn.Close()
        End If
    End Sub

    Public Sub BeginTransaction()
        ' Transactions are not nested: an open one is rolled back, losing its work, before the new
        ' one starts.
        If _tran IsNot Nothing Then
            _tran.Rollback()
            _tran = Nothing
        End If
        _tran = _conn.BeginTransaction()
    End Sub

    Public Sub CommitTransaction()
        ' Does nothing when no transaction is open, so an extra call raises no error.
        If _tran IsNot Nothing Then
            _tran.Commit()
            _tran = Nothing
        End If
    End Sub

    Public Sub RollbackTransaction()
        If _tran IsNot Nothing Then
            _tran.Rollback()
            _tran = Nothing
        End If
    End Sub

    Public Function TransExecuteQuery(sql As String) As DataTable
        Dim dt As New DataTable
        ' Passing _tran, which may be Nothing, lets the query read rows written earlier in the
        ' same open transaction. CommandTimeout 0 means no time limit.
        Dim cmd As New SQLiteCommand(sql, _conn, _tran)
        Using sda As New SQLiteDataAdapter(cmd)
            cmd.CommandTimeout = 0
            sda.Fill(dt)
        End Using
        cmd.Dispose()
        Return dt
    End Function

    Public Function TransExecuteNonQuery(sql As String) As Integer
        Dim result As Integer = 0
        Using cmd As New SQLiteCommand(sql, _conn, _tran)
            cmd.CommandTimeout = 0
            result = cmd.ExecuteNonQuery()
        End Using
        Return result
    End Function

    'Query
    Public Shared Function ExecuteQuery(sql As String) As DataTable
        ' Uses its own connection, opened and closed within this call, so it runs outside any
        ' transaction held by a DBUtil instance.
        Dim dt As New DataTable

        Using conn As New SQLiteConnection("Data Source=aio.db")
            conn.Open()
            Dim cmd As New SQLiteCommand(sql, conn)
            Using sda As New SQLiteDataAdapter(cmd)
                cmd.CommandTimeout = 0
                sda.Fill(dt)
            End Using
            conn.Close()
        End Using

        Return dt
    End Function

    'Non Query
    Public Shared Function ExecuteNonQuery(sql As String) As Integer
        Dim result As Integer = 0

        ' As in ExecuteQuery, each call opens and closes its own connection; the result is the
        ' affected row count.
        Using conn As New SQLiteConnection("Data Source=aio.db")
            conn.Open()
            Using cmd As SQLiteCommand = conn.CreateCommand()
                cmd.CommandTimeout = 0
                cmd.CommandText = sql
                result = cmd.ExecuteNonQuery()
            End Using
            conn.Close()
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Turns a value into SQL literal text for statements built by string concatenation. Nothing,
    ''' DBNull and empty strings become NULL. Strings are single-quoted with embedded quotes
    ''' doubled, so it's becomes 'it''s'. Booleans become 1 or 0, and dates become quoted text to
    ''' the whole second. Anything else is formatted unquoted, so Integer 42 gives 42.
    ''' </summary>
    Public Shared Function QuotedValue(value As Object) As String
        Dim sql As String

        If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
            If TypeOf value Is String Then
                ' A blank string is written as NULL, so an empty literal can never come out of
                ' this method.
                If value = String.Empty Then
                    sql = "NULL"
                Else
                    sql = String.Format("'{0}'", value.ToString.Replace("'", "''"))
                End If
            ElseIf TypeOf value Is Boolean Then
                sql = CType(IIf(CType(value, Boolean), 1, 0), String)
            ElseIf TypeOf value Is Date Then
                Dim d1 As Date = CType(value, Date)
                sql = String.Format("'{0}'", d1.ToString("yyyy-MM-dd HH:mm:ss"))
            Else
                sql = String.Format("{0}", value)
            End If
        Else
            sql = "NULL"
        End If
        Return sql

    End Function

    Public Shared Function Q(value As Object) As String
        Return QuotedValue(value)
    End Function

    ''' <summary>
    ''' Nothing and DBNull give an empty string; other values go through CType, so Integer 5 gives
    ''' 5.
    ''' </summary>
    Public Shared Function NullToStr(value As Object) As String
        If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
            Return CType(value, String)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Nothing and DBNull give 0. Other values go through CType, so text such as 12 becomes that
    ''' Decimal, while text that isn't a number throws.
    ''' </summary>
    Public Shared Function NullToZero(value As Object) As Decimal
        If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
            Return CType(value, Decimal)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Deletes backups dated more than seven days ago. It then copies aio.db into DBBackup as
    ''' aio.db.yyyyMMddNN, where NN is the first number from 01 to 99 still unused today.
    ''' </summary>
    Public Shared Sub Backup()
        Dim backupPath As String
        Dim files As String()
        Dim fileName As String

        If Directory.Exists("DBBackup") Then
            files = Directory.GetFiles("DBBackup")

            For Each fileName In files
                Dim ext As String = Path.GetExtension(fileName)
                ' The extension is a dot followed by a ten-digit date-and-sequence stamp, so text
                ' order matches date order. The threshold ends in 00, a sequence no backup gets.
                ' Backups from seven days ago (01 and up) sort above it and are kept, and earlier
                ' ones sort below and are deleted.
                If ext < String.Format(".{0}00", Today().AddDays(-7).ToString("yyyyMMdd")) Then
                    File.Delete(fileName)
                End If
            Next
        End If

        backupPath = String.Empty
        ' Stops at the first free suffix; if 01 to 99 all exist for today, backupPath is left at
        ' 99.
        For n As Integer = 1 To 99
            backupPath = Path.Combine("DBBackup", String.Format("aio.db.{0}{1}", Today.ToString("yyyyMMdd"), n.ToString("00")))
            If Not File.Exists(backupPath) Then
                Exit For
            End If
        Next
        ' Reached only when all 99 names are taken. The 99th is removed because File.Copy fails
        ' when the target already exists.
        If File.Exists(backupPath) Then
            File.Delete(backupPath)
        End If
        ' The folder is created only here, so on the first run the cleanup above is skipped.
        If Not Directory.Exists("DBBackup") Then
            Directory.CreateDirectory("DBBackup")
        End If
        File.Copy("aio.db", backupPath)
    End Sub

End Class


''' <summary>
''' Follows the same connection and transaction pattern as DBUtil, against SQL Server with SQL
''' authentication. The constructor and each shared call build the connection string from the four
''' server arguments. Date literals keep milliseconds, and there is no backup routine.
''' </summary>
Public Class DBUtilSqlServer
    Implements IDisposable

    Private _conn As SqlConnection
    Private _tran As SqlTransaction


    Public Sub New(databaseServer As String, databaseUser As String, databasePassword As String, databaseName As String)
        _conn = New SqlConnection(String.Format("Server={0};User ID={1};Password={2};Initial Catalog={3}", databaseServer, databaseUser, databasePassword, databaseName))
        _conn.Open()
        _tran = Nothing
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        If _tran IsNot Nothing Then
            _tran.Rollback()
            _tran = Nothing
        End If
        If _conn IsNot Nothing Then
            _conn.Close()
        End If
    End Sub

    Public Sub BeginTransaction()
        If _tran IsNot Nothing Then
            _tran.Rollback()
            _tran = Nothing
        End If
        _tran = _conn.BeginTransaction()
    End Sub

    Public Sub CommitTransaction()
        If _tran IsNot Nothing Then
            _tran.Commit()
            _tran = Nothing
        End If
    End Sub

    Public Sub RollbackTransaction()
        If _tran IsNot Nothing Then
            _tran.Rollback()
            _tran = Nothing
        End If
    End Sub

    Public Function TransExecuteQuery(sql As String) As DataTable
        Dim dt As New DataTable
        Dim cmd As New SqlCommand(sql, _conn, _tran)
        Using sda As New SqlDataAdapter(cmd)
            cmd.CommandTimeout = 0
            sda.Fill(dt)
        End Using
        cmd.Dispose()
        Return dt
    End Function

    Public Function TransExecuteNonQuery(sql As String) As Integer
        Dim result As Integer = 0
        Using cmd As New SqlCommand(sql, _conn, _tran)
            cmd.CommandTimeout = 0
            result = cmd.ExecuteNonQuery()
        End Using
        Return result
    End Function

    'Query
    Public Shared Function ExecuteQuery(databaseServer As String, databaseUser As String, databasePassword As String, databaseName As String, sql As String) As DataTable
        ' Opens, uses and closes its own connection per call, outside any instance transaction.
        Dim dt As New DataTable

        Using conn As New SqlConnection(String.Format("Server={0};User ID={1};Password={2};Initial Catalog={3}", databaseServer, databaseUser, databasePassword, databaseName))
            conn.Open()
            Dim cmd As New SqlCommand(sql, conn)
            Using sda As New SqlDataAdapter(cmd)
                cmd.CommandTimeout = 0
                sda.Fill(dt)
            End Using
            conn.Close()
        End Using

        Return dt
    End Function

    'Non Query
    Public Shared Function ExecuteNonQuery(databaseServer As String, databaseUser As String, databasePassword As String, databaseName As String, sql As String) As Integer
        Dim result As Integer = 0

        Using conn As New SqlConnection(String.Format("Server={0};User ID={1};Password={2};Initial Catalog={3}", databaseServer, databaseUser, databasePassword, databaseName))
            conn.Open()
            Using cmd As SqlCommand = conn.CreateCommand()
                cmd.CommandTimeout = 0
                cmd.CommandText = sql
                result = cmd.ExecuteNonQuery()
            End Using
            conn.Close()
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Same rules as DBUtil.QuotedValue except dates, which are written with milliseconds as
    ''' yyyy-MM-dd HH:mm:ss.fff.
    ''' </summary>
    Public Shared Function QuotedValue(value As Object) As String
        Dim sql As String

        If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
            If TypeOf value Is String Then
                If value = String.Empty Then
                    sql = "NULL"
                Else
                    sql = String.Format("'{0}'", value.ToString.Replace("'", "''"))
                End If
            ElseIf TypeOf value Is Boolean Then
                sql = CType(IIf(CType(value, Boolean), 1, 0), String)
            ElseIf TypeOf value Is Date Then
                Dim d1 As Date = CType(value, Date)
                sql = String.Format("'{0}'", d1.ToString("yyyy-MM-dd HH:mm:ss.fff"))
            Else
                sql = String.Format("{0}", value)
            End If
        Else
            sql = "NULL"
        End If
        Return sql

    End Function

    Public Shared Function Q(value As Object) As String
        Return QuotedValue(value)
    End Function

    Public Shared Function NullToStr(value As Object) As String
        If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
            Return CType(value, String)
        Else
            Return String.Empty
        End If
    End Function

    Public Shared Function NullToZero(value As Object) As Decimal
        If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
            Return CType(value, Decimal)
        Else
            Return 0
        End If
    End Function

End Class
