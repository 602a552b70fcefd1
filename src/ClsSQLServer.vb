' Wraps SQL Server access for an inventory and work-order database. Most public methods build
' their own SqlConnection from _sConnectionString, run their statements and close the connection
' before returning; the database-creation and connection-test helpers use a fixed LocalDB string
' or one the caller passes. Simple readers and writers report failure through a sentinel return
' such as Nothing, 0 or -1 and, where they take one, a ByRef message string, instead of throwing.
' The multi-step writers open one ReadCommitted transaction, send every statement through a single
' SqlCommand whose parameters are rebuilt through a SqlDataAdapter's SelectCommand, commit only
' after their last statement, and roll back and log through Logging.LogInfo on any exception.
' Stock movements read the current quantity at a location, then insert, update or delete the
' tbPartLocation row and write ledger rows in tbPartTranReceive and tbPartTranIssue under a number
' drawn from tbSequence.
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Holds only the connection string: no connection, command or transaction outlives a single call,
''' so each method can be read and changed on its own.
''' </summary>
Public Class ClsSQLServer
    ''' <summary>
    ''' Connection string read by most members to build a new SqlConnection on every call; set by
    ''' the constructor. Being Friend, other code in the same assembly can read or replace it
    ''' between calls.
    ''' </summary>
    Friend _sConnectionString As String


    ''' <summary>
    ''' Only the string reference is stored, even though the parameter is ByRef: assigning a new
    ''' string to the caller's variable later does not change _sConnectionString.
    ''' </summary>
    Public Sub New(ByRef sConnectionString As String)
        _sConnectionString = sConnectionString
    End Sub
    ''' <summary>
    ''' Opens a connection with the literal string below rather than _sConnectionString and shows
    ''' the outcome in a message box: Connected! on success, the SqlException text on failure. Only
    ''' SqlException is caught; any other exception reaches the caller after Finally has disposed
    ''' the connection.
    ''' </summary>
    Private Sub ConnectionTest()
        ' Test Connection String
        Dim sqlConnection1 As New SqlConnection()
        sqlConnection1.ConnectionString = "Data Source=(localdb)\MSSQLLocalDB;Initial Catalog=aspnet-WebApp-90248A9A-060F-4A02-8346-71ACFCB00258;Integrated Security=True;Connect Timeout=30;Encrypt=False;TrustServerCertificate=False;ApplicationIntent=ReadWrite;MultiSubnetFailover=False"

        Try
            sqlConnection1.Open()
            MessageBox.Show("Connected!")

            sqlConnection1.Close()
        Catch ex As SqlException
            MessageBox.Show(ex.Message)
        Finally
            sqlConnection1.Dispose()
        End Try
    End Sub
    Private Shared Function CreateParameterizedAdapter(sql As String, myConnection As SqlConnection, transaction As SqlTransaction, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As SqlDataAdapter
        Dim selectCommand As New SqlCommand(sql, myConnection, transaction)
        For Each objParam As KeyValuePair(Of String, Object) In parameters
            selectCommand.Parameters.AddWithValue("@" + objParam.Key, objParam.Value)
        Next
        Return New SqlDataAdapter(selectCommand)
    End Function
    ''' <summary>
    ''' Runs three steps on a connection opened from the caller's string, not _sConnectionString:
    ''' force single-user mode, detach, drop. The first two steps have their own Catch, so a failure
    ''' there is recorded and the next step still runs; a failure in Open or in the drop lands in
    ''' the outer Catch. Each failure overwrites sResultMessage, so it holds the last error seen and
    ''' stays empty only when all three steps succeed.
    ''' </summary>
    Public Sub DeleteDatabase(sqlConnection As String, dbName As String, ByRef sResultMessage As String)
        sResultMessage = ""
        Dim sql As String = ""
        Dim sqlConnectionDbName As New SqlConnection(sqlConnection)
        Try
            sqlConnectionDbName.Open()
            Try
                'The following code locks users
                Dim dataAdapter As New SqlDataAdapter(sql, sqlConnectionDbName)
                ' SINGLE_USER WITH ROLLBACK IMMEDIATE rolls back other sessions' open work and
                ' disconnects them, so the following steps are not held up by their locks. Closing
                ' brackets are doubled to keep the name one bracketed identifier: my]db becomes
                ' [my]]db].
                sql = "ALTER DATABASE [" + dbName.Replace("]", "]]") + "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE"
                Dim command As New SqlCommand(sql, sqlConnectionDbName)
                command.ExecuteNonQuery()
            Catch e As Exception
                sResultMessage = e.Message
            End Try

            Try
                ' Here the name sits inside a string literal, so single quotes are doubled
                ' instead: A'1 becomes 'A''1'. No EXEC is needed because the procedure name is the
                ' first thing in the batch.
                sql = "sys.sp_detach_db '" + dbName.Replace("'", "''") + "'"
                Dim command As New SqlCommand(sql, sqlConnectionDbName)
                command.ExecuteNonQuery()
            Catch e As Exception
                sResultMessage = e.Message
            End Try

            sql = "DROP DATABASE [" + dbName.Replace("]", "]]") + "]"
            Dim commandDrop As New SqlCommand(sql, sqlConnectionDbName)
            commandDrop.ExecuteNonQuery()
        Catch e As Exception
            sResultMessage = e.Message
        Finally
            ' Close runs on every path, including when Open itself failed; closing a connection
            ' that never opened does nothing.
            sqlConnectionDbName.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Creates a database on the LocalDB instance through a fixed tempdb connection, names it after
    ''' the file (C:\data\Stock.mdf gives Stock), puts its primary file at fileName, then detaches
    ''' it so only the files remain. Returns 1 on success; on any exception it returns 0 with the
    ''' exception text in sResultMessage.
    ''' </summary>
    Public Function CreateDatabase(ByVal fileName As String, ByVal collation_name As String, ByRef sResultMessage As String) As Integer
        Try
            sResultMessage = ""
            Dim dbName As String = System.IO.Path.GetFileNameWithoutExtension(fileName)

            ' con and cmd are typed As Object, so Open, CreateCommand, CommandText and
            ' ExecuteNonQuery are resolved by late binding at run time; the Using blocks still
            ' dispose both objects.
            Using con As Object = New SqlConnection("Data Source=(LocalDb)\MSSQLLocalDB;Initial Catalog=tempdb; Integrated Security=true;")
                con.Open()

                Using cmd As Object = con.CreateCommand()
                    ' collation_name is appended verbatim after the file clause, so it has to be a
                    ' complete clause such as COLLATE Latin1_General_CI_AS, or empty for the
                    ' server default. The name is bracket-escaped and the path quote-doubled, as
                    ' in DeleteDatabase.
                    cmd.CommandText = String.Format("CREATE DATABASE [{0}] ON PRIMARY (NAME=[{0}], FILENAME='{1}') " + collation_name, dbName.Replace("]", "]]"), fileName.Replace("'", "''"))
                    cmd.ExecuteNonQuery()
                    ' The second argument 'true' is skipchecks, so sp_detach_db detaches without
                    ' running UPDATE STATISTICS first.
                    cmd.CommandText = String.Format("EXEC sp_detach_db '{0}', 'true'", dbName.Replace("'", "''"))
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            Return 1
        Catch e As Exception
            sResultMessage = e.Message
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Builds a CREATE DATABASE with explicit data and log files under sPath: Stock under D:\db
    ''' gives D:\db\Stock.mdf and D:\db\Stock.ldf, logical names [Stock_data] and [Stock_log], each
    ''' starting at 8MB, capped at 2TB and growing by 10%. It runs on _sConnectionString through the
    ''' single-statement ExecuteNonQuery, so success returns -1, the count SqlClient reports for
    ''' statements other than INSERT, UPDATE and DELETE, and failure returns 0 with the message set.
    ''' </summary>
    Public Function CreateDatabase2(sPath As String, sDbName As String, ByRef sResultMessage As String) As Integer
        Dim sFilePath As String() = {Path.Combine(sPath, sDbName + ".mdf"), Path.Combine(sPath, sDbName + ".ldf")}
        ' Brackets are doubled once and the result reused in all three identifiers; the file paths
        ' are quote-doubled separately because they sit inside string literals.
        Dim sDbNameQuoted As String = sDbName.Replace("]", "]]")
        Dim sSQL As String = "CREATE DATABASE [" + sDbNameQuoted + "] ON PRIMARY (NAME = [" + sDbNameQuoted + "_data], FILENAME = '" + sFilePath(0).Replace("'", "''") + "', SIZE = 8MB, MAXSIZE = 2TB, FILEGROWTH = 10%) LOG ON (NAME = [" + sDbNameQuoted + "_log], FILENAME = '" + sFilePath(1).Replace("'", "''") + "', SIZE = 8MB, MAXSIZE = 2TB, FILEGROWTH = 10%);"

        Return ExecuteNonQuery(sSQL, sResultMessage)
    End Function
    ''' <summary>
    ''' Returns the provider's Tables schema collection for the database in _sConnectionString, one
    ''' row per table or view with catalog, schema, name and type columns. Only SqlException is
    ''' caught: on one, the connection is closed, the message is passed to EMail.SendEmail and the
    ''' method returns Nothing.
    ''' </summary>
    Public Function GetSchemaTables() As DataTable
        Dim sqlConnection As New SqlConnection(_sConnectionString)

        Try
            sqlConnection.Open()

            Dim dtTables As DataTable = sqlConnection.GetSchema("Tables")
            sqlConnection.Close()
            Return dtTables
        Catch e As SqlException
            sqlConnection.Close()
            EMail.SendEmail("support@vendor.example", "support@vendor.example", {"support@vendor.example"}, Nothing, "Exception GetSchemaTables", e.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs a script file batch by batch on one connection: the text is split at every line holding
    ''' only GO, in any case and with optional blanks around it, pieces that are only whitespace are
    ''' skipped, and each remaining piece runs as its own command. Batches are not wrapped in a
    ''' transaction, so batches before a failing one stay applied. The return value is the row count
    ''' of the last batch that ran, not a total; a SqlException ends the run early with a formatted
    ''' message naming the file, the line and the start of the failing batch.
    ''' </summary>
    Public Function ExecuteSQLScriptFile(pathSQLFfle As String, ByRef sResultMessage As String) As Integer
        Dim iRowsAffected As Integer

        Try
            ' Multiline lets ^ and $ match at every line break and IgnoreCase accepts go or Go.
            ' Example: a file holding CREATE TABLE t (a int), a line GO, then INSERT t VALUES (1)
            ' and a final line go splits into the CREATE, the INSERT and a trailing blank piece
            ' that the Trim test below skips.
            Dim sqlCommands As IEnumerable(Of String) = Regex.Split(File.ReadAllText(pathSQLFfle), "^\s*GO\s*$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)

            ' One connection serves every batch, so a SET option changed by one batch stays in
            ' effect for the batches after it.
            Using sqlConnection As New SqlConnection(_sConnectionString)
                sqlConnection.Open()

                For Each sqlStr As String In sqlCommands
                    ' Skips pieces made only of whitespace, such as the one after a final GO, so
                    ' no blank command is sent.
                    If sqlStr.Trim() <> "" Then
                        Using sqlCommand As New SqlCommand(sqlStr, sqlConnection)
                            Try
                                ' Assigned, not added: after the loop it holds only the last
                                ' batch's count, which is -1 when that batch was DDL such as
                                ' CREATE TABLE.
                                iRowsAffected = sqlCommand.ExecuteNonQuery()
                            Catch ex As SqlException
                                ' Batches longer than 100 characters are cut to their first 100,
                                ' followed by " ...", a line feed and "..."; a 250-character
                                ' CREATE PROCEDURE shows only its opening. Shorter batches are
                                ' shown whole.
                                Dim truncatedSql As String = If((sqlStr.Length > 100), sqlStr.Substring(0, 100) + " ..." + vbLf + "...", sqlStr)
                                ' ex.LineNumber is counted within the failing batch's text, not
                                ' within the whole file, so the message pairs it with the batch
                                ' excerpt rather than a file position.
                                sResultMessage = String.Format("Please check the SqlServer script." & vbLf & "File: {0} " & vbLf & "Line: {1} " & vbLf & "Error: {2} " & vbLf & "SQL Command: " & vbLf & "{3}", pathSQLFfle, ex.LineNumber, ex.Message, truncatedSql)
                                ' Returns the count of the previous successful batch, or 0 when
                                ' the first batch fails; the SqlException is handled here and
                                ' never reaches the outer Catch, and the Using blocks dispose
                                ' command and connection on the way out.
                                Return iRowsAffected
                            End Try
                        End Using
                    End If
                Next

                sqlConnection.Close()
            End Using

            Return iRowsAffected
        Catch ex As Exception
            sResultMessage = ex.Message
            Return iRowsAffected
        End Try
    End Function
    ''' <summary>
    ''' Runs one statement on a fresh connection and returns SqlClient's affected-row count: rows
    ''' changed for INSERT, UPDATE and DELETE, -1 for other statements. Failure also returns 0, so
    ''' an UPDATE that matched nothing differs from an error only in sResultMessage, which is
    ''' written only on failure; a value the caller passed in survives a successful call.
    ''' </summary>
    Public Function ExecuteNonQuery(sSQL As String, ByRef sResultMessage As String) As Integer
        Dim sqlConnection As New SqlConnection(_sConnectionString)

        Try
            sqlConnection.Open()

            Dim command As SqlCommand
            command = sqlConnection.CreateCommand()
            command.CommandText = sSQL
            Return command.ExecuteNonQuery()
        Catch ex As Exception
            sResultMessage = ex.Message
            Logging.LogInfo(ex, sSQL)
            Return 0 'calling code should check the value and EXIT the sub asap when zero is returned
        Finally
            ' Finally closes the connection on the success and the failure path; Close on a
            ' connection whose Open failed does nothing.
            sqlConnection.Close()
        End Try


    End Function
    ''' <summary>
    ''' Returns the first column of the first row converted with CLng, e.g. SELECT COUNT(*) over
    ''' seven rows gives 7. A query with no rows yields Nothing, which CLng turns into 0; a NULL
    ''' cell (DBNull) or a non-numeric value throws InvalidCastException and, like any failure,
    ''' returns -1 after logging, so -1 cannot be told apart from a stored -1.
    ''' </summary>
    Public Function ExecuteScalar(sSQL As String) As Long
        Dim sqlConnection As New SqlConnection(_sConnectionString)

        Try
            sqlConnection.Open()

            Dim command As SqlCommand
            command = sqlConnection.CreateCommand()
            command.CommandText = sSQL
            Return CLng(command.ExecuteScalar())
        Catch ex As Exception
            Logging.LogInfo(ex, sSQL)
            Return -1
        Finally
            sqlConnection.Close()
        End Try

    End Function
    ''' <summary>
    ''' Fills a DataSet from sSQL and returns its first table, or Nothing with sResultMessage set.
    ''' Fill opens the closed connection itself and closes it again, so no explicit Open is needed;
    ''' the Finally Close covers the failure path. A batch that returns no result set leaves the
    ''' DataSet without tables, so Tables(0) throws and the method returns Nothing; with several
    ''' result sets only the first comes back.
    ''' </summary>
    Public Function GetDataTable(sSQL As String, ByRef sResultMessage As String) As DataTable
        sResultMessage = ""
        Dim sqlConnection As New SqlConnection(_sConnectionString)

        Dim ds As DataSet = New DataSet

        Try
            Dim da As SqlDataAdapter
            da = New SqlDataAdapter(sSQL, sqlConnection)
            da.Fill(ds)

            Return ds.Tables(0)
        Catch ex As Exception
            sResultMessage = ex.Message
            Return Nothing

        Finally
            sqlConnection.Close()
        End Try

    End Function
    Public Function GetDataTable(sSQL As String, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As DataTable

        Dim ds As DataSet = New DataSet

        Try
            Dim da As SqlDataAdapter
            Using myConnection As New SqlConnection(_sConnectionString)
                Using myCommand As New SqlCommand(sSQL, myConnection)
                    myCommand.CommandType = CommandType.Text
                    ' The adapter's SelectCommand is myCommand itself, so the parameters added
                    ' through it below end up on myCommand.
                    da = New SqlDataAdapter(myCommand)
                    'Go through each Param Value Pair and add it to the Adapter
                    For Each objParam As KeyValuePair(Of String, Object) In parameters
                        ' Example: a pair (Name, "") binds @Name as DBNull.Value, while (Qty, 0)
                        ' binds 0 because its text "0" is not empty.
                        If objParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objParam.Key, objParam.Value)
                        End If
                    Next

                    myConnection.Open()
                    myCommand.CommandText = sSQL
                    da.Fill(ds)
                End Using
            End Using

            ' Tables(0) is the first result set; a statement that returns none makes this throw,
            ' which the Catch turns into Nothing.
            Return ds.Tables(0)
        Catch ex As Exception
            Logging.LogInfo(ex, sSQL)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Runs a stored procedure with named parameters and returns its first result set. Values pass
    ''' as given, with no empty-string-to-DBNull step; the Nothing check covers a caller passing
    ''' Nothing in place of the array, while a call with no pairs gets an empty array. Failures
    ''' inside the Try are logged and return Nothing; the Tables(0) read sits after the Try, so a
    ''' procedure that returns no result set raises IndexOutOfRangeException to the caller instead.
    ''' </summary>
    Public Function GetDataTable_SP(sQueryName As String, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As DataTable

        Dim ds As DataSet = New DataSet

        Try
            Dim da As SqlDataAdapter
            Using myConnection As New SqlConnection(_sConnectionString)
                Using myCommand As SqlCommand = myConnection.CreateCommand()
                    myCommand.CommandText = sQueryName
                    myCommand.CommandType = CommandType.StoredProcedure
                    If parameters IsNot Nothing Then
                        'Go through each Param Value Pair and add it to the Adapter
                        For Each objParam As KeyValuePair(Of String, Object) In parameters
                            ' SqlClient binds stored-procedure parameters by name, so the order of
                            ' the pairs does not matter, but each key must match a parameter the
                            ' procedure declares.
                            myCommand.Parameters.AddWithValue("@" + objParam.Key, objParam.Value)
                        Next
                    End If
                    da = New SqlDataAdapter(myCommand)
                    ' The connection is not open here; Fill on the next line opens it for the read
                    ' and closes it again, and the second Close has nothing left to do.
                    myConnection.Close()
                    da.Fill(ds)
                    da.Dispose()
                    myConnection.Close()
                End Using
            End Using

        Catch ex As Exception
            Logging.LogInfo(ex)
            Return Nothing
        End Try

        Return ds.Tables(0)
    End Function

    Public Function ExecuteNonQuery(sSQL As String, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As Integer
        Return -1
    End Function
    Public Function ExecuteNonQuery(sSQL As String, ByRef iLastId As Integer, ByRef sErrorMessage As String, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As Integer
        Return -1
    End Function

    ''' <summary>
    ''' Runs a parameterless stored procedure and fills a DataTable directly, so a procedure with no
    ''' result set returns an empty table rather than failing. Errors return Nothing with the
    ''' message set and logged together with the procedure name. Because the connection is opened
    ''' explicitly, Fill leaves it open; the Close in the block and the one in Finally both close
    ''' it, and the second has no effect.
    ''' </summary>
    Public Function GetDataTable_SP(sQuery As String, ByRef sResultMessage As String) As DataTable
        Dim dt_Result As New DataTable
        sResultMessage = ""
        Dim myConnection As New SqlConnection(_sConnectionString)
        Try

            Using myCommand As SqlCommand = myConnection.CreateCommand()
                myCommand.CommandText = sQuery
                myCommand.CommandType = CommandType.StoredProcedure
                Dim da As SqlDataAdapter = New SqlDataAdapter(myCommand)
                myConnection.Open()
                da.Fill(dt_Result)
                da.Dispose()
                myConnection.Close()
            End Using

        Catch ex As Exception
            sResultMessage = ex.Message
            Logging.LogInfo(ex, sQuery)
            Return Nothing
        Finally
            myConnection.Close()
        End Try

        Return dt_Result
    End Function


    ''' <summary>
    ''' Same flow as the ParamArray GetDataTable_SP, but failures inside the Try also reach the
    ''' caller through sResultMessage, which is cleared at the start. As there, Fill opens and
    ''' closes the connection itself, and the Tables(0) read after the Try raises to the caller when
    ''' the procedure returns no result set.
    ''' </summary>
    Public Function GetDataTable_SP_KeyValuePair(sQueryName As String, ByRef sResultMessage As String, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As DataTable

        Dim ds As DataSet = New DataSet
        sResultMessage = ""
        Try
            Dim da As SqlDataAdapter
            Using myConnection As New SqlConnection(_sConnectionString)
                Using myCommand As SqlCommand = myConnection.CreateCommand()

                    myCommand.CommandText = sQueryName
                    myCommand.CommandType = CommandType.StoredProcedure
                    If parameters IsNot Nothing Then
                        'Go through each Param Value Pair and add it to the Adapter
                        For Each objParam As KeyValuePair(Of String, Object) In parameters
                            myCommand.Parameters.AddWithValue("@" + objParam.Key, objParam.Value)
                        Next
                    End If
                    da = New SqlDataAdapter(myCommand)
                    myConnection.Close()
                    da.Fill(ds)
                    da.Dispose()
                    myConnection.Close()
                End Using
            End Using

        Catch ex As Exception
            sResultMessage = ex.Message
            Logging.LogInfo(ex, sQueryName)
            Return Nothing
        End Try

        Return ds.Tables(0)
    End Function
    Public Function GetDataTable_SP(sQuery As String, ByRef sResultMessage As String, parameters As IDictionary(Of String, Object)) As DataTable
        Dim dt_Result As New DataTable
        sResultMessage = ""
        Try
            Dim myConnection As New SqlConnection(_sConnectionString)

            Using myCommand As SqlCommand = myConnection.CreateCommand()
                myCommand.CommandText = sQuery
                myCommand.CommandType = CommandType.StoredProcedure
                If parameters IsNot Nothing Then
                    'Go through each Param Value Pair and add it to the Adapter
                    For Each objParam As KeyValuePair(Of String, Object) In parameters
                        myCommand.Parameters.AddWithValue("@" + objParam.Key, objParam.Value)
                    Next
                End If
                Dim da As SqlDataAdapter = New SqlDataAdapter(myCommand)
                myConnection.Open()
                da.Fill(dt_Result)
                da.Dispose()
                myConnection.Close()
            End Using

        Catch ex As Exception
            sResultMessage = ex.Message
            Logging.LogInfo(ex, sQuery)
            Return Nothing
        End Try

        Return dt_Result
    End Function

    Public Function GetSequence(sField As String, ByRef sErrorMessage As String) As Integer
        Return -1


    End Function
    Public Function ExecuteNonQuery(sSQL1 As String, sSQL2 As String, ByRef sErrorMessage As String, parameters1 As String(), parameters2 As String()) As Integer
        Return 0
    End Function
    Public Function ExecuteNonQuery(sSQL As String, sUserId As String, dt As DataTable, parameters As String(), ByRef sErrorMessage As String) As Integer
        Dim iResult As Integer
        iResult = 0
        ' The Using disposes the connection on every exit; an exception from Open or
        ' BeginTransaction happens before the Try and reaches the caller.
        Using myConnection As New SqlConnection(_sConnectionString)
            myConnection.Open()
            Dim myCommand As SqlCommand = myConnection.CreateCommand()
            ' A local transaction on this connection; every command run on the connection must
            ' carry it, which is why myCommand.Transaction is set before the loop.
            Dim transaction As SqlTransaction = myConnection.BeginTransaction("SampleTransaction")
            myCommand.Connection = myConnection
            myCommand.Transaction = transaction
            Dim da As SqlDataAdapter = New SqlDataAdapter()

            Try
                myCommand.CommandText = sSQL
                For Each dataRow As DataRow In dt.Rows
                    iResult = iResult + 1
                    ' da.SelectCommand is this same myCommand, so parameters added through it bind
                    ' on the command run below. The Clear drops the previous row's values;
                    ' without it the second row would add every @name a second time.
                    da = New SqlDataAdapter(myCommand)
                    da.SelectCommand.Parameters.Clear()

                    For Each sParameter As String In parameters
                        If sParameter = "UpdateDt" Then
                            ' Now is read per row, so rows processed later carry a slightly later
                            ' UpdateDt.
                            da.SelectCommand.Parameters.AddWithValue("@" + sParameter, Now)
                        ElseIf sParameter = "UpdtUser" Then
                            da.SelectCommand.Parameters.AddWithValue("@" + sParameter, sUserId)
                        Else
                            ' dataRow(sParameter) throws ArgumentException for a name that is not
                            ' a column of dt, which rolls back all rows. A DBNull cell has an
                            ' empty ToString, so it binds as DBNull too.
                            If dataRow(sParameter).ToString().Length = 0 Then
                                da.SelectCommand.Parameters.AddWithValue("@" + sParameter, DBNull.Value)
                            Else
                                da.SelectCommand.Parameters.AddWithValue("@" + sParameter, dataRow(sParameter))
                            End If

                        End If
                    Next
                    ' All rows share the transaction: with three rows and a failure on the third,
                    ' the first two are undone by the Rollback below.
                    myCommand.ExecuteNonQuery()
                Next

                ' Reached only after every row ran without an exception.
                transaction.Commit()

            Catch ex As Exception
                sErrorMessage = ex.Message
                Logging.LogInfo(ex, sSQL)
                ' Reset so a rolled-back batch never reports a partial count.
                iResult = 0
                Try
                    transaction.Rollback()
                Catch exRollback As Exception
                    ' A failed rollback is only written to the console; sErrorMessage keeps the
                    ' original error.
                    Console.WriteLine("Rollback Exception Type: {0}", exRollback.GetType())
                    Console.WriteLine("  Message: {0}", exRollback.Message)
                End Try
            End Try
        End Using
        Return iResult

    End Function

    Public Function ExecuteNonQuery(sSQL As String, sUpdateDt As String, sUserId As String, dt As DataTable, ByRef sErrorMessage As String, ByRef iLastID As Integer, parameters As String()) As Integer

        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        ' Opened outside the Try, so a failed Open or BeginTransaction raises to the caller
        ' instead of returning 0.
        myConnection.Open()

        Dim transaction As SqlTransaction = Nothing
        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Dim iCount As Integer = 0
        Try
            For Each dataRow As DataRow In dt.Rows
                iCount = iCount + 1
                da = New SqlDataAdapter(command)
                ' Clear works on command itself through the adapter, so each row starts with no
                ' parameters on command.
                da.SelectCommand.Parameters.Clear()

                For Each sParameter As String In parameters
                    If sParameter = "UpdateDt" Then
                        ' The caller's date string is bound as given, so every row carries the
                        ' same UpdateDt.
                        da.SelectCommand.Parameters.AddWithValue("@" + sParameter, sUpdateDt)
                    ElseIf sParameter = "UpdtUser" Then
                        da.SelectCommand.Parameters.AddWithValue("@" + sParameter, sUserId)
                    Else
                        If dataRow(sParameter).ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + sParameter, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + sParameter, dataRow(sParameter))
                        End If

                    End If
                Next
                command.CommandText = sSQL
                command.ExecuteNonQuery()
            Next

            'LastID
            sSQL = "SELECT ISNULL(@@IDENTITY, 0)"
            ' Passing transaction to this second command is required: SqlClient rejects a command
            ' on a connection with a pending local transaction unless it is enlisted in it.
            Using myCommand As New SqlCommand(sSQL, myConnection, transaction)
                myCommand.CommandType = CommandType.Text
                ' @@IDENTITY is the last identity value generated on this connection in any scope,
                ' so an insert trigger writing to another identity table changes it; ISNULL turns
                ' the no-identity case into 0. The value arrives as numeric(38,0), a Decimal, and
                ' CInt narrows it.
                iLastID = CInt(myCommand.ExecuteScalar())
            End Using

            transaction.Commit()

        Catch ex As Exception
            sErrorMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                ' After a commit or rollback, or when the connection has broken,
                ' transaction.Connection is Nothing, so a rollback error is logged only while the
                ' transaction still belongs to a connection.
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            ' iCount is the 1-based position of the row being processed when the error occurred,
            ' or the full row count if the failure came from the identity read.
            Logging.LogInfo(ex, "Error occured at row: " + iCount.ToString())
            ' Returning from the Catch still runs Finally, which closes the connection.
            Return 0
        Finally
            myConnection.Close()
        End Try

        Return iCount

    End Function
    Public Function ExecuteNonQuery(sSQL_SELECT As String, sSQL_INSERT As String, sSQL_UPDATE As String, dt As DataTable, ByRef sErrorMessage As String) As Integer
        'insert if not there
        'update if already there

        Dim ds As New DataSet()
        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        ' Opened outside the Try, like the other multi-step writers, so connection failures reach
        ' the caller.
        myConnection.Open()
        Dim transaction As SqlTransaction = Nothing
        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Dim iCount As Integer = 0
        Dim iRowsAffected As Integer = 0
        Try
            For Each dataRow As DataRow In dt.Rows
                ' A new adapter per row changes nothing about the command: its SelectCommand is
                ' always command, and the following Clear empties command's parameters.
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()
                ' Every column of dt becomes a parameter, so each of the three statements can
                ' refer to any column by @name.
                For Each column As DataColumn In dt.Columns
                    If dataRow(column.ColumnName).ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, dataRow(column.ColumnName))
                    End If
                Next
                command.CommandText = sSQL_SELECT
                ' Clear empties the table filled for the previous row but keeps it, so Tables(0)
                ' below holds only this row's lookup result; without it Fill would append to the
                ' earlier rows and the existence test would also see them.
                ds.Clear()
                da.Fill(ds)

                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()
                For Each column As DataColumn In dt.Columns
                    ' The write pass differs from the lookup pass only in UpdateDt, which is
                    ' replaced by the current time when dt has such a column; the SELECT saw the
                    ' row's own UpdateDt value.
                    If column.ColumnName = "UpdateDt" Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, Now)
                    ElseIf dataRow(column.ColumnName).ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, dataRow(column.ColumnName))
                    End If
                Next
                ' Example with single-row statements: a row whose key the SELECT does not find is
                ' inserted, a found row is updated; for two rows, one new and one existing, the
                ' return is 2.
                If ds.Tables(0).Rows.Count = 0 Then
                    command.CommandText = sSQL_INSERT
                Else
                    command.CommandText = sSQL_UPDATE
                End If

                iRowsAffected += command.ExecuteNonQuery()
            Next
            transaction.Commit()
        Catch ex As Exception
            sErrorMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            ' The number logged is the running total of affected rows, not a row position.
            Logging.LogInfo(ex, "Error occured at row: " + iRowsAffected.ToString())
            Return 0
        Finally
            myConnection.Close()
        End Try

        Return iRowsAffected
    End Function

    Public Function ExecuteNonQueryInsertAndUpdate(sSQL_INSERT As String, sSQL_UPDATE As String, dt As DataTable, ByRef sErrorMessage As String) As Integer
        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        myConnection.Open()

        Dim transaction As SqlTransaction = Nothing
        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Dim iCount As Integer = 0
        Dim iRowsAffected As Integer = 0
        Try
            For Each dataRow As DataRow In dt.Rows
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()

                For Each column As DataColumn In dt.Columns
                    If column.ColumnName = "UpdateDt" Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, Now)
                    ElseIf dataRow(column.ColumnName).ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, dataRow(column.ColumnName))
                    End If
                Next
                command.CommandText = sSQL_INSERT
                iRowsAffected += command.ExecuteNonQuery()

                ' The update pass rebuilds the same parameter list; only the UpdateDt value, read
                ' again from the clock, can differ from the insert's.
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()
                For Each column As DataColumn In dt.Columns
                    If column.ColumnName = "UpdateDt" Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, Now)
                    ElseIf dataRow(column.ColumnName).ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, dataRow(column.ColumnName))
                    End If
                Next
                command.CommandText = sSQL_UPDATE
                iRowsAffected += command.ExecuteNonQuery()
            Next
            ' All inserts and updates become visible to other sessions together at this Commit.
            transaction.Commit()
        Catch ex As Exception
            sErrorMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                'insure the connection
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            Logging.LogInfo(ex, "Error occured at row: " + iRowsAffected.ToString())
            Return 0
        Finally
            myConnection.Close()
        End Try

        Return iRowsAffected
    End Function
    Public Function ExecuteNonQuery(sSQL As String, dt As DataTable, ByRef sErrorMessage As String) As Integer
        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        myConnection.Open()
        Dim transaction As SqlTransaction = Nothing
        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Dim iCount As Integer = 0
        Dim iRowsAffected As Integer = 0
        Try
            For Each dataRow As DataRow In dt.Rows
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()
                For Each column As DataColumn In dt.Columns
                    If dataRow(column.ColumnName) Is Nothing Then
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + column.ColumnName, dataRow(column.ColumnName))
                    End If
                Next
                command.CommandText = sSQL
                iRowsAffected += command.ExecuteNonQuery()
            Next
            transaction.Commit()
        Catch ex As Exception
            sErrorMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                'insure the connection
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            Logging.LogInfo(ex, "Error occured at row: " + iRowsAffected.ToString())
            Return 0

        Finally
            myConnection.Close()
        End Try
        sErrorMessage = ""
        Return iRowsAffected
    End Function

    ''' <summary>
    ''' Records one manual stock movement for sPartNo in a single ReadCommitted transaction. Type 1
    ''' receives txtQtyBeingMoved into the receipt location, types 2 and 3 take it out of the issue
    ''' location, and type 4 takes it out of the issue location and puts it into the receipt
    ''' location. Each path reads the current Qty at the locations involved, marks a receiving
    ''' location active in tbLocationWarehouse, inserts, updates or deletes tbPartLocation rows,
    ''' writes ledger rows carrying the PartTransId drawn from tbSequence, and commits. Returns the
    ''' count kept from the last ledger insert, or 0 after a rollback.
    ''' </summary>
    Public Function AddPartTransaction( _
            iTransactionType As Integer, _
            sPartNo As String, _
            txtReasonAddReceipt As String, _
            txtNoteAddReceipt As String, _
            HiddenWarehouseNameAddReceipt As String, _
            HiddenLocationIdAddReceipt As String, _
            txtReasonAddIssue As String, _
            txtNoteAddIssue As String, _
            HiddenWarehouseNameAddIssue As String, _
            HiddenLocationIdAddIssue As String, _
            txtQtyBeingMoved As String, _
            sUserId As String, _
            sUpdateDt As String, _
            ByRef sResultMessage As String _
        ) As Integer
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        Dim sql As String = ""
        Dim iResult As Integer = -1
        ' One command carries every statement the method writes, so it stays bound to myConnection
        ' and transaction; only its text and parameters change between statements.
        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        Dim transaction As SqlTransaction = Nothing

        ' Opened before the Try: a failed Open or BeginTransaction raises to the caller instead of
        ' returning 0.
        myConnection.Open()

        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Try
            '-----------------------------------
            ' tbPartTran ( handled by insert trigger for each table)
            '-----------------------------------
            'TransactionType:      1 Receipt    2 Issue      3 Modify     4 Move

            'SQL SEQUENCE  tbPartTran.PartTransId
            Dim sSeqFieldName As String
            sSeqFieldName = "PartTransId"
            da = New SqlDataAdapter(command)
            ' Bumps the counter and reads it back in the same transaction. The UPDATE has no
            ' WHERE, so it changes every tbSequence row, and its exclusive lock lasts until Commit
            ' or Rollback, so an overlapping call waits instead of drawing the same number, and a
            ' rolled-back call undoes its increment. Example: 41 becomes 42 and this movement uses
            ' 42.
            command.CommandText = "UPDATE tbSequence  SET " & sSeqFieldName & " = " & sSeqFieldName & " + 1"
            Dim iPartTransId As Integer = command.ExecuteNonQuery()
            command.CommandText = "SELECT " & sSeqFieldName & " FROM tbSequence "
            command.CommandType = CommandType.Text
            ' ExecuteScalar takes the first column of the first row; a NULL there makes CInt
            ' throw, which rolls the whole call back.
            iPartTransId = CInt(command.ExecuteScalar())


            ' Before-quantities default to 0 and are set only by the reads below; a location
            ' without a row for the part leaves 0.
            Dim dReceiptQtyBefore As Double
            Dim dIssueQtyBefore As Double
            Dim dsReceiptLocation As New DataSet()
            Dim dsIssueLocation As New DataSet()

            If iTransactionType = 1 Then 'Receipt
                ' The part (only once) exists in the following state: -1 not there  0 d.e. Qty=0, 0<Qty< big

                'get dReceiptQtyBefore
                sql = " SELECT " & _
                "  tbPartLocation.Qty " & _
                " FROM " & _
                "  tbPartLocation " & _
                " WHERE " & _
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                da = CreateParameterizedAdapter(sql, myConnection, transaction, _
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt), _
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt), _
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                da.Fill(dsReceiptLocation)
                ' Zero rows mean the part is not yet stored at the receipt location, so the
                ' receive step inserts; one row gives its Qty; several rows abort the call,
                ' undoing the sequence bump as well.
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then dReceiptQtyBefore = 0
                If dsReceiptLocation.Tables(0).Rows.Count = 1 Then dReceiptQtyBefore = CDbl(dsReceiptLocation.Tables(0).Rows(0)("Qty"))
                If dsReceiptLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If


            ElseIf iTransactionType = 2 Or iTransactionType = 3 Then 'Issue
                ' The part (only once) must exist Qty > 0 otherwise there is an error

                'get dIssueQtyBefore
                sql = " SELECT " & _
                "  tbPartLocation.Qty " & _
                " FROM " & _
                "  tbPartLocation " & _
                " WHERE " & _
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                ' dIssueQtyBefore is later written as BeforeQty of tbPartTranIssue.
                da = CreateParameterizedAdapter(sql, myConnection, transaction, _
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue), _
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue), _
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                ' A missing source row leaves dIssueQtyBefore at 0, but the stock check later
                ' refuses the issue on the row count itself.
                da.Fill(dsIssueLocation)
                If dsIssueLocation.Tables(0).Rows.Count = 0 Then dIssueQtyBefore = 0
                If dsIssueLocation.Tables(0).Rows.Count = 1 Then dIssueQtyBefore = CDbl(dsIssueLocation.Tables(0).Rows(0)("Qty"))
                If dsIssueLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If

            ElseIf iTransactionType = 4 Then 'Move

                'get dReceiptQtyBefore
                sql = " SELECT " & _
                "  tbPartLocation.Qty " & _
                " FROM " & _
                "  tbPartLocation " & _
                " WHERE " & _
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                ' A move reads both ends before changing anything: dReceiptQtyBefore at the
                ' destination (...AddReceipt), dIssueQtyBefore at the source (...AddIssue).
                da = CreateParameterizedAdapter(sql, myConnection, transaction, _
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt), _
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt), _
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                da.Fill(dsReceiptLocation)
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then dReceiptQtyBefore = 0
                If dsReceiptLocation.Tables(0).Rows.Count = 1 Then dReceiptQtyBefore = CDbl(dsReceiptLocation.Tables(0).Rows(0)("Qty"))
                If dsReceiptLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If

                'get dIssueQtyBefore
                sql = " SELECT " & _
                "  tbPartLocation.Qty " & _
                " FROM " & _
                "  tbPartLocation " & _
                " WHERE " & _
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                da = CreateParameterizedAdapter(sql, myConnection, transaction, _
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue), _
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue), _
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                da.Fill(dsIssueLocation)
                If dsIssueLocation.Tables(0).Rows.Count = 0 Then dIssueQtyBefore = 0
                If dsIssueLocation.Tables(0).Rows.Count = 1 Then dIssueQtyBefore = CDbl(dsIssueLocation.Tables(0).Rows(0)("Qty"))
                If dsIssueLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If

            End If

            'Receive
            If iTransactionType = 1 Then  '1 Receipt
                '-----------------------------------
                'tbLocationWarehouse
                '-----------------------------------

                'RULE: tbLocationWarehouse gets updated if at least one part gets in or out.
                sql = " UPDATE " & _
                      " tbLocationWarehouse " & _
                      " SET " & _
                      " Active = 1 , " & _
                      " UpdateDt = @UpdateDt , " & _
                      " UpdtUser = @UpdtUser " & _
                      " WHERE " & _
                      " WarehouseName = @WarehouseName " & _
                      " AND LocationId = @LocationId "

                ' The receiving location is marked Active with this call's date and user. An
                ' unknown location updates no rows and the receipt still goes on; the count kept
                ' here is replaced by later statements.
                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))

                ' No Clear is needed here: command holds no parameters yet, because the quantity
                ' reads ran on separate commands from CreateParameterizedAdapter.
                da = New SqlDataAdapter(command)

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    ' Empty values, such as a blank user id or date string, are sent as
                    ' DBNull.Value; a Nothing value makes ToString throw and rolls back.
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartLocation
                '-----------------------------------
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then
                    ' The INSERT runs when the location has no row for the part, the UPDATE
                    ' otherwise, also on a row holding 0; e.g. no row plus 12 received inserts 12,
                    ' while 30 plus 12 updates to 42.
                    sql = " INSERT INTO " & _
                          " tbPartLocation " & _
                          " ( " & _
                          "  LocationId, WarehouseName, PartNo, Qty, UpdateDt, UpdtUser " & _
                          " ) VALUES ( " & _
                          "  @LocationId, @WarehouseName, @PartNo, @Qty, @UpdateDt, @UpdtUser " & _
                          " ) "
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    ' CDbl parses the caller's text with the current culture; text that is not a
                    ' number throws InvalidCastException and rolls everything back, including the
                    ' sequence bump.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    da = New SqlDataAdapter(command)
                    ' Clear removes the four tbLocationWarehouse parameters still on command;
                    ' without it @UpdateDt and the others would be added a second time.
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                Else
                    sql = " UPDATE " & _
                                 " tbPartLocation " & _
                                 " SET " & _
                                 " Qty = @Qty , " & _
                                 " UpdateDt = @UpdateDt , " & _
                                 " UpdtUser = @UpdtUser " & _
                                 " WHERE " & _
                              " WarehouseName = @WarehouseName " & _
                              " AND LocationId = @LocationId " & _
                              " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    ' The new Qty is computed here from the value read at the start, not with SQL
                    ' arithmetic on the column; e.g. 7.5 held and 2.5 received is stored as 10.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If

                command.CommandText = sql
                ' iResult now holds the tbPartLocation count, replaced again by the ledger insert
                ' below.
                iResult = command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartTranReceive
                '-----------------------------------
                sql = "INSERT INTO " & _
                            "tbPartTranReceive " & _
                            "( " & _
                                  "PartTransId, " & _
                                  "PartNo, " & _
                                  "TransType, " & _
                                  "ReasonId, " & _
                                  "Note, " & _
                                  "ToWarehouseName, " & _
                                  "ToLocationId, " & _
                                  "BeforeQty, " & _
                                  "Qty, " & _
                                  "UpdtUser, " & _
                                  "UpdateDt " & _
                            ") " & _
              "VALUES " & _
                            "( " & _
                                  " @PartTransId, " & _
                                  " @PartNo, " & _
                                  " @TransType, " & _
                                  " @ReasonId, " & _
                                  " @Note, " & _
                                  " @ToWarehouseName, " & _
                                  " @ToLocationId, " & _
                                  " @BeforeQty, " & _
                                  " @Qty, " & _
                                  " @UpdtUser, " & _
                                  " @UpdateDt " & _
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                ' The ledger row carries the PartTransId drawn at the start, the before-quantity
                ' read at the start and the received amount as the caller's text, not the new
                ' total: receiving 12 onto 30 records BeforeQty 30 and Qty 12.
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL REC"))
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", txtReasonAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToWarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToLocationId", HiddenLocationIdAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dReceiptQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString())) 'Positive number
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                transaction.Commit()

            ElseIf iTransactionType = 2 Or iTransactionType = 3 Then 'Issue      3 Modify

                ' Exactly nothing left deletes the row, e.g. 10 - 10; otherwise the difference is
                ' stored, e.g. 10 - 4 leaves 6. More than the stock, e.g. 12 out of 10, or a
                ' location without a row for the part is refused and rolls back.
                If dsIssueLocation.Tables(0).Rows.Count = 0 OrElse dIssueQtyBefore < CDbl(txtQtyBeingMoved) Then
                    ' The message is set before throwing; the Catch then overwrites sResultMessage
                    ' with ex.Message, which is the same text.
                    sResultMessage = "Error AddPartTransaction, not enough stock!"
                    Throw New Exception("Error AddPartTransaction, not enough stock!")
                End If
                If (dIssueQtyBefore - CDbl(txtQtyBeingMoved) = 0) Then 'Move all out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " DELETE " & _
                                  " FROM " & _
                                  " tbPartLocation " & _
                                  " WHERE " & _
                               " WarehouseName = @WarehouseName " & _
                               " AND LocationId = @LocationId " & _
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    ' An issue has put no parameters on command so far, so no Clear precedes this
                    ' loop.
                    da = New SqlDataAdapter(command)

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next


                Else 'Some stays, some moves out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " UPDATE " & _
                                  " tbPartLocation " & _
                                  " SET " & _
                                  " Qty = @Qty , " & _
                                  " UpdateDt = @UpdateDt , " & _
                                  " UpdtUser = @UpdtUser " & _
                               " WHERE " & _
                               " WarehouseName = @WarehouseName " & _
                               " AND LocationId = @LocationId " & _
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    ' As with receipts, the remaining Qty is computed in code from the
                    ' start-of-call read and written as text.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dIssueQtyBefore - CDbl(txtQtyBeingMoved)).ToString()))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If
                command.CommandText = sql
                ' This statement's count is not kept; iResult comes from the ledger insert below.
                command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartTranIssue
                '-----------------------------------
                sql = "INSERT INTO " & _
                            "tbPartTranIssue " & _
                            "( " & _
                                  "PartTransId, " & _
                                  "PartNo, " & _
                                  "TransType, " & _
                                  "ReasonId, " & _
                                  "Note, " & _
                                  "FromWarehouseName, " & _
                                  "FromLocationId, " & _
                                  "BeforeQty, " & _
                                  "Qty, " & _
                                  "UpdtUser, " & _
                                  "UpdateDt " & _
                            ") " & _
              "VALUES " & _
                            "( " & _
                                  " @PartTransId, " & _
                                  " @PartNo, " & _
                                  " @TransType, " & _
                                  " @ReasonId, " & _
                                  " @Note, " & _
                                  " @FromWarehouseName, " & _
                                  " @FromLocationId, " & _
                                  " @BeforeQty, " & _
                                  " @Qty, " & _
                                  " @UpdtUser, " & _
                                  " @UpdateDt " & _
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL ISSUE"))
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", txtReasonAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("FromWarehouseName", HiddenWarehouseNameAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("FromLocationId", HiddenLocationIdAddIssue))
                ' The issue ledger records the source's before-quantity and the issued amount:
                ' issuing 4 of 10 writes BeforeQty 10 and Qty 4. Types 2 and 3 are recorded alike,
                ' with the caller's reason and note.
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dIssueQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                ' Clear drops the tbPartLocation parameters, three for a delete or six for an
                ' update, before the eleven ledger parameters are added.
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next


                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                transaction.Commit()
            ElseIf iTransactionType = 4 Then 'Move

                '-----------------------------------
                'tbLocationWarehouse
                '-----------------------------------

                'RULE: tbLocationWarehouse gets updated if at least one part gets in or out.
                sql = " UPDATE " & _
                      " tbLocationWarehouse " & _
                      " SET " & _
                      " Active = 1 , " & _
                      " UpdateDt = @UpdateDt , " & _
                      " UpdtUser = @UpdtUser " & _
                      " WHERE " & _
                      " WarehouseName = @WarehouseName " & _
                      " AND LocationId = @LocationId "

                ' In a move only the destination location is marked active; the source's
                ' tbLocationWarehouse row is left as it is.
                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))

                ' Command is still empty at this point of a move, so the first parameter set needs
                ' no Clear.
                da = New SqlDataAdapter(command)

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                ' The source side of a move follows the same rules as an issue.
                If dsIssueLocation.Tables(0).Rows.Count = 0 OrElse dIssueQtyBefore < CDbl(txtQtyBeingMoved) Then
                    sResultMessage = "Error AddPartTransaction, not enough stock!"
                    Throw New Exception("Error AddPartTransaction, not enough stock!")
                End If
                ' Moving everything leaves nothing at the source, so its row is deleted: 5 held
                ' and 5 moved removes the row instead of keeping Qty 0.
                If (dIssueQtyBefore - CDbl(txtQtyBeingMoved) = 0) Then 'Move all out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " DELETE " & _
                                  " FROM " & _
                                  " tbPartLocation " & _
                                  " WHERE " & _
                               " WarehouseName = @WarehouseName " & _
                               " AND LocationId = @LocationId " & _
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    ' Clear removes the four tbLocationWarehouse parameters added for the first
                    ' statement of the move.
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next


                Else 'Some stays, some moves out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " UPDATE " & _
                                  " tbPartLocation " & _
                                  " SET " & _
                                  " Qty = @Qty , " & _
                                  " UpdateDt = @UpdateDt , " & _
                                  " UpdtUser = @UpdtUser " & _
                               " WHERE " & _
                               " WarehouseName = @WarehouseName " & _
                               " AND LocationId = @LocationId " & _
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dIssueQtyBefore - CDbl(txtQtyBeingMoved)).ToString()))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If
                ' The source is changed before the destination; both stay pending in the same
                ' transaction, so a failure at the destination undoes the source change too.
                command.CommandText = sql
                command.ExecuteNonQuery()

                'Receive
                '-----------------------------------
                'tbPartLocation
                '-----------------------------------
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then
                    ' The destination side follows the receipt rule, using the row read at the
                    ' start.
                    sql = " INSERT INTO " & _
                          " tbPartLocation " & _
                          " ( " & _
                          "  LocationId, WarehouseName, PartNo, Qty, UpdateDt, UpdtUser " & _
                          " ) VALUES ( " & _
                          "  @LocationId, @WarehouseName, @PartNo, @Qty, @UpdateDt, @UpdtUser " & _
                          " ) "
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    ' The destination quantity uses the start-of-call read: moving 4 into a
                    ' location holding 6 stores 10, and into a location without the part inserts a
                    ' row with 4.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                Else
                    sql = " UPDATE " &
                                 " tbPartLocation " &
                                 " SET " &
                                 " Qty = @Qty , " &
                                 " UpdateDt = @UpdateDt , " &
                                 " UpdtUser = @UpdtUser " &
                              " WHERE " &
                              " WarehouseName = @WarehouseName " &
                              " AND LocationId = @LocationId " &
                              " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If

                command.CommandText = sql
                ' As on the source side, this count is not kept.
                command.ExecuteNonQuery()


                '-----------------------------------
                ' tbPartTranIssue
                '-----------------------------------
                sql = "INSERT INTO " & _
                            "tbPartTranIssue " & _
                            "( " & _
                                  "PartTransId, " & _
                                  "PartNo, " & _
                                  "TransType, " & _
                                  "ReasonId, " & _
                                  "Note, " & _
                                  "FromWarehouseName, " & _
                                  "FromLocationId, " & _
                                  "BeforeQty, " & _
                                  "Qty, " & _
                                  "UpdtUser, " & _
                                  "UpdateDt " & _
                            ") " & _
              "VALUES " & _
                            "( " & _
                                  " @PartTransId, " & _
                                  " @PartNo, " & _
                                  " @TransType, " & _
                                  " @ReasonId, " & _
                                  " @Note, " & _
                                  " @FromWarehouseName, " & _
                                  " @FromLocationId, " & _
                                  " @BeforeQty, " & _
                                  " @Qty, " & _
                                  " @UpdtUser, " & _
                                  " @UpdateDt " & _
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                ' Both ledger rows of a move carry the one PartTransId drawn at the start.
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL ISSUE"))
                ' A move writes the fixed reason LOCATION OUT instead of txtReasonAddIssue, and
                ' both ledger rows of a move take the receipt note txtNoteAddReceipt.
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", "LOCATION OUT"))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("FromWarehouseName", HiddenWarehouseNameAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("FromLocationId", HiddenLocationIdAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dIssueQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartTranReceive
                '-----------------------------------
                sql = "INSERT INTO " & _
                            "tbPartTranReceive " & _
                            "( " & _
                                  "PartTransId, " & _
                                  "PartNo, " & _
                                  "TransType, " & _
                                  "ReasonId, " & _
                                  "Note, " & _
                                  "ToWarehouseName, " & _
                                  "ToLocationId, " & _
                                  "BeforeQty, " & _
                                  "Qty, " & _
                                  "UpdtUser, " & _
                                  "UpdateDt " & _
                            ") " & _
              "VALUES " & _
                            "( " & _
                                  " @PartTransId, " & _
                                  " @PartNo, " & _
                                  " @TransType, " & _
                                  " @ReasonId, " & _
                                  " @Note, " & _
                                  " @ToWarehouseName, " & _
                                  " @ToLocationId, " & _
                                  " @BeforeQty, " & _
                                  " @Qty, " & _
                                  " @UpdtUser, " & _
                                  " @UpdateDt " & _
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL REC"))
                ' Receipt half of the move: reason LOCATION IN and BeforeQty from the destination
                ' read; iResult ends as this insert's count.
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", "LOCATION IN"))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToWarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToLocationId", HiddenLocationIdAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dReceiptQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString())) 'Positive number
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                transaction.Commit()

            End If

        Catch ex As Exception
            ' The exception text replaces any message set before a Throw; for the refusals above
            ' both carry the same words.
            sResultMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                'insure the connection
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            ' The number logged is iResult: -1 if the failure came before any count was kept, else
            ' the count of the last statement that stored one.
            Logging.LogInfo(ex, "Error occured at row: " + iResult.ToString)
            Return 0
        Finally
            myConnection.Close()
        End Try
        ' After a commit this is the last ledger insert's count. A transaction type outside 1 to 4
        ' matches no branch and reaches no Commit, so closing the connection rolls back the
        ' sequence increment and the method returns -1 with nothing written.
        Return iResult
    End Function
    Public Function InventoryMoveNOTneeded(sSQL As String, sUpdateDt As String, sUserId As String, dt As DataTable, ByRef sErrorMessage As String, parameters As String()) As Integer

        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        myConnection.Open()

        Dim transaction As SqlTransaction = Nothing
        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Dim iCount As Integer = 0
        Try
            For Each dataRow As DataRow In dt.Rows
                iCount = iCount + 1
                da = New SqlDataAdapter(command)
                ' Clear resets command's parameters through the adapter before each row's set is
                ' added.
                da.SelectCommand.Parameters.Clear()

                For Each sParameter As String In parameters
                    If sParameter = "UpdateDt" Then
                        da.SelectCommand.Parameters.AddWithValue("@" + sParameter, sUpdateDt)
                    ElseIf sParameter = "UpdtUser" Then
                        da.SelectCommand.Parameters.AddWithValue("@" + sParameter, sUserId)
                    Else
                        If dataRow(sParameter).ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + sParameter, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + sParameter, dataRow(sParameter))
                        End If

                    End If
                Next
                command.CommandText = sSQL
                command.ExecuteNonQuery()
            Next

            'LastID
            sSQL = "SELECT ISNULL(@@IDENTITY, 0)"
            Using myCommand As New SqlCommand(sSQL, myConnection, transaction)
                myCommand.CommandType = CommandType.Text
                Dim iLastId As Integer = CInt(myCommand.ExecuteScalar())
            End Using

            ' Committed only after every row and the identity read succeeded.
            transaction.Commit()

        Catch ex As Exception
            sErrorMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            ' iCount is the 1-based position of the row that failed, or the full count if the
            ' identity read failed.
            Logging.LogInfo(ex, "Error occured at row: " + iCount.ToString())
            Return 0
        Finally
            myConnection.Close()
        End Try

        Return iCount

    End Function

    ''' <summary>
    ''' Creates one tbWoHeader row in a single transaction. The work order name is either
    ''' sSuggestedWorkOrderName, refused if a header already uses it, or the first number drawn from
    ''' tbSequence that no header uses yet. The part number must match exactly one tbPart row, whose
    ''' stored value is then written. Returns the INSERT's row count, -1 when a name clash skipped
    ''' the insert but the transaction still committed, or 0 when the part lookup fails or an
    ''' exception rolls back.
    ''' </summary>
    Public Function InsertNewWoHeader( _
            sSuggestedWorkOrderName As String, _
            sPartNo As String, _
            sOrdDueDt As String, _
            sOrdStatus As String, _
            sUserId As String, _
            sUpdateDt As String, _
            ByRef sResultMessage As String _
         ) As Integer
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        Dim iWorkOrderName As Integer
        Dim sWorkOrderName As String = ""
        Dim sql As String = ""
        Dim iResult As Integer = -1
        Dim iAlreadyCreated As Integer = -1
        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        Dim transaction As SqlTransaction = Nothing

        myConnection.Open()

        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction


        Try
            'SQL SEQUENCE  tbWoHeader.WorkOrderName
            Dim sFieldName As String
            sFieldName = "WorkOrderName"
            ' An empty suggestion draws numbers: each pass bumps and reads the counter, then
            ' counts headers already named with that number. Example: counter at 41 with a header
            ' named 42 gives 42 (taken), then 43 (free), so the order is named 43 and the counter
            ' ends at 43.
            If sSuggestedWorkOrderName = "" Then
                Dim i As Integer = 1
                Do
                    ' Each bump keeps the counter locked until the transaction ends, so a second
                    ' caller drawing names waits for this one to finish.
                    command.CommandText = "UPDATE tbSequence  SET " & sFieldName & " = " & sFieldName & " + 1"
                    iWorkOrderName = command.ExecuteNonQuery()
                    command.CommandText = "SELECT " & sFieldName & " FROM tbSequence "
                    command.CommandType = CommandType.Text
                    iWorkOrderName = CInt(command.ExecuteScalar())

                    ' The number is embedded as a quoted literal; built from an Integer, it holds
                    ' only digits and an optional minus sign.
                    command.CommandText = "SELECT COUNT(*) FROM tbWoHeader WHERE WorkOrderName = '" & iWorkOrderName.ToString() & "'"
                    command.CommandType = CommandType.Text
                    iAlreadyCreated = CInt(command.ExecuteScalar())

                    If iAlreadyCreated = 0 Then
                        sWorkOrderName = iWorkOrderName.ToString()
                        Exit Do
                    End If
                    i = i + 1
                Loop While i <= 10000
                ' After 10000 clashes no name is set and the insert below is skipped; if the part
                ' lookup passes, the Commit below still keeps the sequence advanced by 10000.
                If iAlreadyCreated > 0 Then
                    sResultMessage = "Error, Work Order Name already used: " & iAlreadyCreated.ToString()
                End If
            Else
                ' The caller's name is quoted with single quotes doubled, so A'1 becomes 'A''1'.
                command.CommandText = "SELECT COUNT(*) FROM tbWoHeader WHERE WorkOrderName = '" & sSuggestedWorkOrderName.Replace("'", "''") & "'"
                command.CommandType = CommandType.Text
                iAlreadyCreated = CInt(command.ExecuteScalar())
                ' A clash records the message but does not throw; the part lookup and the Commit
                ' still run, so the result is -1 with nothing inserted.
                If iAlreadyCreated > 0 Then
                    sResultMessage = "Error, Work Order Name already used: " & sSuggestedWorkOrderName
                Else
                    sWorkOrderName = sSuggestedWorkOrderName
                End If
            End If


            'GET PartNo

            sql = " SELECT " & _
            "  tbPart.PartNo " & _
            " FROM " & _
            "  tbPart " & _
            " WHERE " & _
              " tbPart.PartNo = @PartNo " & _
              " ;"
            parameters = New List(Of KeyValuePair(Of String, Object))()
            parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo))
            ' Command holds no parameters yet, because the sequence and name queries used literal
            ' text; the lookup binds only @PartNo.
            da = New SqlDataAdapter(command)

            For Each objectParam As KeyValuePair(Of String, Object) In parameters
                If objectParam.Value.ToString().Length = 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                Else
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                End If
            Next
            Dim dsPart As New DataSet()

            command.CommandText = sql
            ' Fill runs command as the adapter's SelectCommand, so the lookup happens inside the
            ' transaction.
            da.Fill(dsPart)


            ' Exactly one part row is required, and its stored PartNo replaces the caller's value
            ' for the insert. Zero rows take the same path as several, with the same message, and
            ' return 0 without a Commit; closing the connection in Finally then rolls back the
            ' open transaction, sequence draws included.
            If dsPart.Tables(0).Rows.Count = 1 Then
                sPartNo = dsPart.Tables(0).Rows(0)("PartNo").ToString()
            Else
                sResultMessage = "Error more than 1 row returned!"
                Return 0
            End If

            ' Inserts only when neither the name step nor anything else recorded a message and a
            ' name was settled.
            If sResultMessage = "" AndAlso sWorkOrderName <> "" Then

                sql = " INSERT INTO " & _
                      " tbWoHeader " & _
                      " ( " & _
                      "  WorkOrderName, OrdStatus, PartNo, EnteredDtTime, OrdDueDt, UpdateDt, UpdtUser " & _
                      " ) VALUES ( " & _
                      "  @WorkOrderName, @OrdStatus, @PartNo, @EnteredDtTime, @OrdDueDt, @UpdateDt, @UpdtUser " & _
                      " ) "
                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("WorkOrderName", sWorkOrderName))
                parameters.Add(New KeyValuePair(Of String, Object)("OrdStatus", sOrdStatus))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                ' EnteredDtTime and UpdateDt both take sUpdateDt, so a new header shows the same
                ' entry and update time.
                parameters.Add(New KeyValuePair(Of String, Object)("EnteredDtTime", sUpdateDt))
                parameters.Add(New KeyValuePair(Of String, Object)("OrdDueDt", sOrdDueDt))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                da = New SqlDataAdapter(command)
                ' Clear drops @PartNo left from the lookup; PartNo is bound again from the list
                ' below.
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()
            End If

            ' Runs even when the insert was skipped, so the sequence numbers drawn are kept.
            transaction.Commit()

        Catch ex As Exception
            sResultMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                'insure the connection
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            Logging.LogInfo(ex, "Error occured at row: " + iResult.ToString)
            ' 0 covers every exception, from a failed sequence read to a failed insert;
            ' sResultMessage says which.
            Return 0
        Finally
            myConnection.Close()
        End Try

        Return iResult
    End Function
    ''' <summary>
    ''' Removes one work-order component line and its allocations, but only while nothing has been
    ''' received for it. The line is identified by order name, line number and part and must match
    ''' exactly one tbWoComponent row, else the call stops with a message. Allocations are deleted
    ''' first, then the line, in one transaction; the return is the count of deleted component rows,
    ''' or 0 when refused or failing.
    ''' </summary>
    Public Function DeleteFrom_tbWoComponent( _
            sWorkOrderName As String, _
            iLineNo As Integer, _
            sPartNo As String, _
            ByRef sResultMessage As String _
            ) As Integer
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        Dim sql As String = ""
        Dim iResult As Integer = -1

        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        myConnection.Open()

        Dim transaction As SqlTransaction = Nothing
        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Try
            '##############   tbWoComponent   #############################
            sql = " SELECT " & _
            "  ISNULL(tbWoComponent.QtyReceived, 0) AS QtyReceived " & _
            " FROM " & _
            "  tbWoComponent " & _
            " WHERE " & _
              " WorkOrderName =@sWorkOrderName" & _
              " AND LineNo =@iLineNo" & _
              " AND PartNo =@sPartNo " & _
              " ;"
            ' The same three-entry list binds all three statements under the names
            ' @sWorkOrderName, @iLineNo and @sPartNo. iLineNo is an Integer, so its text is never
            ' empty and it never binds as DBNull.
            parameters = New List(Of KeyValuePair(Of String, Object))()
            parameters.Add(New KeyValuePair(Of String, Object)("sWorkOrderName", sWorkOrderName))
            parameters.Add(New KeyValuePair(Of String, Object)("iLineNo", iLineNo))
            parameters.Add(New KeyValuePair(Of String, Object)("sPartNo", sPartNo))
            ' Command is still empty here, so this first loop needs no Clear.
            da = New SqlDataAdapter(command)

            For Each objectParam As KeyValuePair(Of String, Object) In parameters
                If objectParam.Value.ToString().Length = 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                Else
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                End If
            Next
            Dim dsComponentLine As New DataSet()

            command.CommandText = sql
            da.Fill(dsComponentLine)

            ' ISNULL in the SELECT makes a NULL QtyReceived count as 0, so a line with no receipts
            ' can be removed. Example: QtyReceived 2 refuses; 0 or NULL goes on to the deletes.
            If dsComponentLine.Tables(0).Rows.Count = 1 Then
                If CDbl(dsComponentLine.Tables(0).Rows(0)("QtyReceived")) > 0 Then
                    'The part can not be removed, if qty has already been received
                    sResultMessage = "Part cannot be removed because qty has already been received!"
                    Return 0
                End If
            Else
                ' Both zero and several matching lines end here; nothing has been written, and the
                ' Finally's Close rolls back the open transaction.
                sResultMessage = "Error more than 1 row returned!"
                Return 0
            End If

            ' tbPartAllocation
            sql = " DELETE FROM " & _
            " tbPartAllocation " & _
            " WHERE " & _
              " OrderName =@sWorkOrderName" & _
              " AND LineNo =@iLineNo" & _
              " AND PartNo =@sPartNo "
            da = New SqlDataAdapter(command)
            ' Clear removes the three parameters from the SELECT so the same names can be bound
            ' again for the DELETE.
            da.SelectCommand.Parameters.Clear()

            For Each objectParam As KeyValuePair(Of String, Object) In parameters
                If objectParam.Value.ToString().Length = 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                Else
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                End If
            Next
            command.CommandText = sql
            ' Deletes every allocation row of that order line and part, which may be several, for
            ' example one per location allocated by InsertInto_tbPartAllocationByOrder.
            iResult = command.ExecuteNonQuery()

            ' DELETE tbWoComponent
            sql = " DELETE FROM " & _
            " tbWoComponent " & _
            " WHERE " & _
              " WorkOrderName =@sWorkOrderName" & _
              " AND LineNo =@iLineNo" & _
              " AND PartNo =@sPartNo "
            da = New SqlDataAdapter(command)
            da.SelectCommand.Parameters.Clear()

            For Each objectParam As KeyValuePair(Of String, Object) In parameters
                If objectParam.Value.ToString().Length = 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                Else
                    da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                End If
            Next
            command.CommandText = sql
            ' iResult is replaced by the component delete count, which is what the method returns.
            iResult = command.ExecuteNonQuery()

            ' Both deletes become final together; a failure in the second undoes the first.
            transaction.Commit()

        Catch ex As Exception
            sResultMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                'insure the connection
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            Logging.LogInfo(ex, "Error occured at row: " + iResult.ToString)
            Return 0
        Finally
            myConnection.Close()
        End Try

        Return iResult
    End Function

    ''' <summary>
    ''' Reserves stock for every component line of a work order under one new pick list number. For
    ''' each line it cancels that line's still-open allocations, reads the part's stock rows,
    ''' subtracts every remaining open allocation from the matching location, then allocates
    ''' QtyOrdered from what is left in ascending stored-Qty order, one tbPartAllocation row per
    ''' location used. It all runs in one transaction; the return is the number of allocation rows
    ''' inserted, or 0 after a rollback or an unknown order type.
    ''' </summary>
    Public Function InsertInto_tbPartAllocationByOrder( _
             sOrderType As String, _
             sOrderName As Integer, _
             sUpdateDt As String, _
             sUserId As String, _
             ByRef sResultMessage As String _
         ) As Integer
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        Dim sql As String = ""
        Dim iResult As Integer = 0

        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        Dim transaction As SqlTransaction = Nothing

        myConnection.Open()

        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Try
            '-----------------------------------
            ' tbPartTran ( handled by insert trigger for each table)
            '-----------------------------------

            'Next PickListNo
            Dim dsPickListNo As New DataSet()
            ' The next pick list number is the highest one in tbPartAllocation plus 1, e.g. 17
            ' gives 18; on an empty table MAX is NULL, ISNULL makes it 0, and the first number is
            ' 1.
            sql = " SELECT " & _
            "  ISNULL(MAX(PickListNo), 0) as PickListNo" & _
            " FROM " & _
            "  tbPartAllocation "

            da = New SqlDataAdapter(sql, myConnection)
            ' This adapter creates its own SelectCommand, so the transaction has to be set on it
            ' by hand; SqlClient refuses to run a command that is not enlisted in the connection's
            ' pending transaction.
            da.SelectCommand.Transaction = transaction
            da.Fill(dsPickListNo)
            Dim iPickListNo As Integer
            If dsPickListNo.Tables(0).Rows.Count = 1 Then
                iPickListNo = CInt(dsPickListNo.Tables(0).Rows(0)("PickListNo")) + 1
            Else
                sResultMessage = "Error InsertInto_tbPartAllocationByOrder, PickListNo!"
                Throw New Exception("Error InsertInto_tbPartAllocationByOrder, PickListNo!")
            End If

            Dim dsComponents As New DataSet()

            'GET tbWoComponent
            If sOrderType = "WO" Then

                sql = " SELECT " & _
                "  tbWoComponent.LineNo, " & _
                "  tbPart.PartNo, " & _
                "  tbPart.PartNo, " & _
                "  tbWoComponent.QtyOrdered, " & _
                "  tbPart.PartDesc, " & _
                "  tbWoComponent.LineDueDt " & _
                " FROM " & _
                "  tbPart, " & _
                "  tbWoComponent, " & _
                "  tbWoHeader " & _
                " WHERE " & _
                "  tbPart.PartNo = tbWoComponent.PartNo " & _
                "  AND tbWoComponent.WorkOrderName = tbWoHeader.WorkOrderName " & _
                "  AND tbWoHeader.WorkOrderName = @WorkOrderName " & _
                " ORDER BY " & _
                "  tbWoComponent.LineNo " & _
                "  ;"
                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("WorkOrderName", sOrderName.ToString()))
                ' sOrderName is an Integer, so the work order name is bound as its decimal text;
                ' command has no parameters yet, so no Clear is needed.
                da = New SqlDataAdapter(command)

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                ' Component rows come ordered by LineNo, so lines are allocated in that order, and
                ' allocations just made for an earlier line of the same part count as open
                ' reservations when a later line reads stock.
                da.Fill(dsComponents)

            ElseIf sOrderType = "SO" Then
                sql = " FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE FUTURE " & _
                       " SELECT " & _
                "  tbWoComponent.LineNo, " & _
                "  tbPart.PartNo, " & _
                "  tbPart.PartNo, " & _
                "  tbWoComponent.QtyOrdered, " & _
                "  tbPart.PartDesc, " & _
                "  tbWoComponent.LineDueDt " & _
                " FROM " & _
                "  tbPart, " & _
                "  tbWoComponent, " & _
                "  tbWoHeader " & _
                " WHERE " & _
                "  tbPart.PartNo = tbWoComponent.PartNo " & _
                "  AND tbWoComponent.WorkOrderName = tbWoHeader.WorkOrderName " & _
                "  AND tbWoHeader.WorkOrderName = @WorkOrderName " & _
                " ORDER BY " & _
                "  tbWoComponent.LineNo " & _
                "  ;"
                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("WorkOrderName", sOrderName.ToString()))
                da = New SqlDataAdapter(command)


                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                da.Fill(dsComponents)

            Else 'Wrong ordertype
                ' An order type other than WO or SO is only logged; sResultMessage is left
                ' unchanged and the return of 0 skips the Commit, with nothing written yet.
                Logging.LogInfo(New Exception("Incorrect Order Type: " + sOrderType))
                Return 0
            End If


            ' Each component row runs the same four steps: cancel, read stock, subtract
            ' reservations, allocate; an exception on any row rolls back the work for all rows.
            For Each row As DataRow In dsComponents.Tables(0).Rows

                ' CANCEL all unconsumed amounts, because
                '                               1. they are physically consumed
                '                               2. the referred workorder does not exists anymore (because it is done)
                '                               3. QtyOrdered information is available to re-plan parts and sort-of keep track of qty orderd vs qty issued vs qty consumed by user vs qty for wo
                sql = " UPDATE " & _
                "  tbPartAllocation " & _
                " SET " & _
                "  QtyCanceled = ISNULL(QtyAllocated, 0) - ISNULL(QtyIssued, 0) , " & _
                "  UpdateDt = @UpdateDt , " & _
                "  UpdtUser = @UpdtUser " & _
                " WHERE " & _
                "  OrderType = @OrderType " & _
                "  AND OrderName = @OrderName " & _
                "  AND LineNo = @LineNo " & _
                "  AND PartNo = @PartNo " & _
                "  AND QtyCanceled IS NULL "
                ' QtyCanceled = allocated - issued, e.g. 10 allocated and 4 issued cancels 6. Rows
                ' already cancelled are skipped, so only allocations still open are changed. This
                ' runs before stock is read, so this order's own earlier allocations no longer
                ' reduce the stock it can take in the open-allocation SELECT below, which reads
                ' only rows where QtyCanceled is NULL.
                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("OrderType", sOrderType))
                ' OrderName binds the Integer value itself here, while LineNo and PartNo come from
                ' the component row as text.
                parameters.Add(New KeyValuePair(Of String, Object)("OrderName", sOrderName))
                parameters.Add(New KeyValuePair(Of String, Object)("LineNo", row("LineNo").ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", row("PartNo").ToString()))
                da = New SqlDataAdapter(command)
                ' Clear drops whatever the previous statement left on command: @WorkOrderName on
                ' the first line, the allocation insert's parameters later.
                da.SelectCommand.Parameters.Clear()


                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next
                command.CommandText = sql
                command.ExecuteNonQuery()

                Dim dsStock As New DataSet()
                sql = " SELECT " & _
                        "  LocationId, " & _
                        "  WarehouseName, " & _
                        "  Qty " & _
                        " FROM " & _
                        "  tbPartLocation " & _
                        " WHERE " & _
                              " PartNo = @PartNo ORDER BY " & _
                        "  Qty "

                ' Stock rows come back in ascending Qty, the order in which the allocation loop
                ' below takes them.
                da = CreateParameterizedAdapter(sql, myConnection, transaction, _
                    New KeyValuePair(Of String, Object)("PartNo", row("PartNo").ToString()))
                da.Fill(dsStock)
                ' With no stock rows the reservation step is skipped and the allocation loop below
                ' has nothing to walk, so the line gets no allocation and no error.
                If dsStock.Tables(0).Rows.Count <> 0 Then
                    'get all the other reserved (on purpose, reminder for other orders, but not issued yet) parts
                    Dim dsOpenAllocations As New DataSet()
                    sql = " SELECT " & _
                            "  tbPartAllocation.OrderName, " & _
                            "  tbPartAllocation.LineNo, " & _
                            "  tbPartAllocation.PartNo, " & _
                            "  tbPartAllocation.QtyAllocated, " & _
                            "  tbPartAllocation.LocationId, " & _
                            "  tbPartAllocation.WarehouseName " & _
                            " FROM " & _
                            "  tbPartAllocation " & _
                            " WHERE " & _
                                  " PartNo = @PartNo AND QtyCanceled IS NULL "

                    da = CreateParameterizedAdapter(sql, myConnection, transaction, _
                        New KeyValuePair(Of String, Object)("PartNo", row("PartNo").ToString()))
                    da.Fill(dsOpenAllocations)
                    ' Rows still open after the cancel above belong to other order lines, and each
                    ' is subtracted from the stock row at its location. Example: 10 held at a
                    ' location with 3 reserved elsewhere leaves 7 to allocate there.
                    If dsOpenAllocations.Tables(0).Rows.Count > 0 Then 'Already reserved parts by other orders
                        'Substract these parts from the total location qty
                        For Each row2 As DataRow In dsOpenAllocations.Tables(0).Rows
                            Dim drStockAtLocation() As DataRow
                            ' DataTable.Select takes a filter expression, so single quotes in the
                            ' location and warehouse values are doubled to keep them inside its
                            ' string literals.
                            drStockAtLocation = dsStock.Tables(0).Select(" LocationId ='" + row2("LocationId").ToString().Replace("'", "''") + "' AND WarehouseName ='" + row2("WarehouseName").ToString().Replace("'", "''") + "'")
                            ' A reservation at a location without a stock row matches nothing and
                            ' is ignored; exactly one match is reduced.
                            If drStockAtLocation.Length = 1 Then
                                ' Only the in-memory copy in dsStock is reduced, never
                                ' tbPartLocation; several reservations at one location add up,
                                ' e.g. 10 held with 3 and 4 reserved leaves 3.
                                drStockAtLocation(0)("Qty") = CDbl(drStockAtLocation(0)("Qty")) - CDbl(row2("QtyAllocated"))
                                ' Reservations exceeding the stock at a location, such as 5
                                ' reserved against 3 held, abort the whole call.
                                If CDbl(drStockAtLocation(0)("Qty")) < 0 Then
                                    sResultMessage = "Error InsertInto_tbPartAllocationByOrder, Qty < 0 for PartNo =" + row("PartNo").ToString()
                                    Throw New Exception("Error InsertInto_tbPartAllocationByOrder, Qty < 0 for PartNo =" + row("PartNo").ToString())
                                End If
                            ElseIf drStockAtLocation.Length > 1 Then
                                sResultMessage = "Error InsertInto_tbPartAllocationByOrder, more than 1 identical locations for PartNo =" + row("PartNo").ToString()
                                Throw New Exception("Error InsertInto_tbPartAllocationByOrder, more than 1 identical locations for PartNo =" + row("PartNo").ToString())
                            End If
                        Next
                    End If
                End If

                'Allocating the remaining parts
                Dim dQtyNeeded As Double = CDbl(row("QtyOrdered"))
                Dim dQtyToBeAllocated As Double = 0.0
                ' Greedy fill in the rows' order: each location gives all it has until one covers
                ' the remainder. Example: 15 ordered against 4, 6 and 20 available allocates 4, 6
                ' and 5 and stops after the third. When the total falls short, e.g. 15 against 4
                ' and 6, 10 are allocated and the other 5 are left without a message.
                For Each row2 As DataRow In dsStock.Tables(0).Rows
                    ' When the location covers what is still needed, only that amount is taken and
                    ' the need drops to 0; otherwise the location's whole remaining quantity is
                    ' taken and the rest is carried on.
                    If dQtyNeeded <= CDbl(row2("Qty")) Then
                        dQtyToBeAllocated = dQtyNeeded
                        dQtyNeeded = 0
                    Else
                        dQtyToBeAllocated = CDbl(row2("Qty"))
                        dQtyNeeded = dQtyNeeded - CDbl(row2("Qty"))
                    End If
                    ' Locations left at 0 after reservations were subtracted produce no allocation
                    ' row.
                    If dQtyToBeAllocated > 0 Then
                        sql = " INSERT INTO " & _
                              " tbPartAllocation " & _
                              " ( " & _
                              "  OrderType, " & _
                              "  OrderName, " & _
                              "  LineNo, " & _
                              "  PartNo, " & _
                              "  PickListNo, " & _
                              "  QtyAllocated, " & _
                              "  LocationId, " & _
                              "  WarehouseName, " & _
                              "  UpdateDt, UpdtUser " & _
                              " ) VALUES ( " & _
                              "  @OrderType, " & _
                              "  @OrderName, " & _
                              "  @LineNo, " & _
                              "  @PartNo, " & _
                              "  @PickListNo, " & _
                              "  @QtyAllocated, " & _
                              "  @LocationId, " & _
                              "  @WarehouseName, " & _
                              "  @UpdateDt, @UpdtUser " & _
                              " ) "
                        parameters = New List(Of KeyValuePair(Of String, Object))()
                        parameters.Add(New KeyValuePair(Of String, Object)("OrderType", sOrderType))
                        parameters.Add(New KeyValuePair(Of String, Object)("OrderName", sOrderName))
                        parameters.Add(New KeyValuePair(Of String, Object)("LineNo", row("LineNo").ToString()))
                        parameters.Add(New KeyValuePair(Of String, Object)("PartNo", row("PartNo").ToString()))
                        ' Every allocation row written by this call shares the one pick list
                        ' number computed at the start.
                        parameters.Add(New KeyValuePair(Of String, Object)("PickListNo", iPickListNo.ToString()))
                        parameters.Add(New KeyValuePair(Of String, Object)("QtyAllocated", dQtyToBeAllocated.ToString())) 'Positive number
                        parameters.Add(New KeyValuePair(Of String, Object)("LocationId", row2("LocationId").ToString()))
                        parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", row2("WarehouseName").ToString()))
                        parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                        parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                        da = New SqlDataAdapter(command)
                        da.SelectCommand.Parameters.Clear()

                        For Each objectParam As KeyValuePair(Of String, Object) In parameters
                            If objectParam.Value.ToString().Length = 0 Then
                                da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                            Else
                                da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                            End If
                        Next
                        command.CommandText = sql
                        ' Only the insert counts feed the return value; the cancel updates are not
                        ' counted.
                        iResult += command.ExecuteNonQuery()
                    End If
                    ' Exact equality works here because dQtyNeeded is set to 0 literally when a
                    ' location covers the remainder.
                    If dQtyNeeded = 0 Then Exit For
                Next row2
            Next
            ' One commit for all lines; a failure on the last line also undoes the earlier lines'
            ' allocations and cancellations.
            transaction.Commit()
        Catch ex As Exception
            sResultMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                'insure the connection
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            Logging.LogInfo(ex, "Error occured at row: " + iResult.ToString)
            Return 0
        Finally
            myConnection.Close()
        End Try
        Return iResult
    End Function

    ''' <summary>
    ''' Performs the same manual stock movement as AddPartTransaction, statement for statement: type
    ''' 1 receives, types 2 and 3 issue, type 4 moves, with the same quantity reads, stock check,
    ''' tbLocationWarehouse, tbPartLocation and ledger writes, and one commit per branch. Only
    ''' sUserId differs, being an Integer: its text is never empty, so UpdtUser is never sent as
    ''' DBNull, and 0 is sent as 0.
    ''' </summary>
    Public Function InsertInto_tbPartAllocationByPart( _
            iTransactionType As Integer, _
            sPartNo As String, _
            txtReasonAddReceipt As String, _
            txtNoteAddReceipt As String, _
            HiddenWarehouseNameAddReceipt As String, _
            HiddenLocationIdAddReceipt As String, _
            txtReasonAddIssue As String, _
            txtNoteAddIssue As String, _
            HiddenWarehouseNameAddIssue As String, _
            HiddenLocationIdAddIssue As String, _
            txtQtyBeingMoved As String, _
            sUserId As Integer, _
            sUpdateDt As String, _
            ByRef sResultMessage As String _
        ) As Integer
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        Dim sql As String = ""
        Dim iResult As Integer = -1

        Dim command As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(_sConnectionString)
        Dim transaction As SqlTransaction = Nothing

        myConnection.Open()

        transaction = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Connection = myConnection
        command.Transaction = transaction

        Try
            '-----------------------------------
            ' tbPartTran ( handled by insert trigger for each table)
            '-----------------------------------
            'TransactionType:      1 Receipt    2 Issue      3 Modify     4 Move

            'SQL SEQUENCE  tbPartTran.PartTransId
            Dim sSeqFieldName As String
            sSeqFieldName = "PartTransId"
            da = New SqlDataAdapter(command)
            ' Draws the PartTransId before anything else; the UPDATE's lock lasts until Commit or
            ' Rollback, so overlapping calls take turns, and a refused movement undoes its
            ' increment.
            command.CommandText = "UPDATE tbSequence  SET " & sSeqFieldName & " = " & sSeqFieldName & " + 1"
            Dim iPartTransId As Integer = command.ExecuteNonQuery()
            command.CommandText = "SELECT " & sSeqFieldName & " FROM tbSequence "
            command.CommandType = CommandType.Text
            ' The value read is the one just incremented, e.g. 107 after 106.
            iPartTransId = CInt(command.ExecuteScalar())


            Dim dReceiptQtyBefore As Double
            Dim dIssueQtyBefore As Double
            Dim dsReceiptLocation As New DataSet()
            Dim dsIssueLocation As New DataSet()

            If iTransactionType = 1 Then 'Receipt
                ' The part (only once) exists in the following state: -1 not there  0 d.e. Qty=0, 0<Qty< big

                'get dReceiptQtyBefore
                sql = " SELECT " &
                "  tbPartLocation.Qty " &
                " FROM " &
                "  tbPartLocation " &
                " WHERE " &
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                da = CreateParameterizedAdapter(sql, myConnection, transaction,
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt),
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt),
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                ' Fill uses the adapter's own enlisted command; dReceiptQtyBefore stays 0 when the
                ' destination has no row for the part.
                da.Fill(dsReceiptLocation)
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then dReceiptQtyBefore = 0
                If dsReceiptLocation.Tables(0).Rows.Count = 1 Then dReceiptQtyBefore = CDbl(dsReceiptLocation.Tables(0).Rows(0)("Qty"))
                If dsReceiptLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If


            ElseIf iTransactionType = 2 Or iTransactionType = 3 Then 'Issue
                ' The part (only once) must exist Qty > 0 otherwise there is an error

                'get dIssueQtyBefore
                sql = " SELECT " &
                "  tbPartLocation.Qty " &
                " FROM " &
                "  tbPartLocation " &
                " WHERE " &
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                da = CreateParameterizedAdapter(sql, myConnection, transaction,
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue),
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue),
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                ' A source without the part leaves both the quantity and the row count at 0, which
                ' the stock check further down refuses.
                da.Fill(dsIssueLocation)
                If dsIssueLocation.Tables(0).Rows.Count = 0 Then dIssueQtyBefore = 0
                If dsIssueLocation.Tables(0).Rows.Count = 1 Then dIssueQtyBefore = CDbl(dsIssueLocation.Tables(0).Rows(0)("Qty"))
                If dsIssueLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If

            ElseIf iTransactionType = 4 Then 'Move

                'get dReceiptQtyBefore
                sql = " SELECT " &
                "  tbPartLocation.Qty " &
                " FROM " &
                "  tbPartLocation " &
                " WHERE " &
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                da = CreateParameterizedAdapter(sql, myConnection, transaction,
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt),
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt),
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                ' A move reads the destination first, then the source; neither read changes data,
                ' so the later writes both start from these values.
                da.Fill(dsReceiptLocation)
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then dReceiptQtyBefore = 0
                If dsReceiptLocation.Tables(0).Rows.Count = 1 Then dReceiptQtyBefore = CDbl(dsReceiptLocation.Tables(0).Rows(0)("Qty"))
                If dsReceiptLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If

                'get dIssueQtyBefore
                sql = " SELECT " &
                "  tbPartLocation.Qty " &
                " FROM " &
                "  tbPartLocation " &
                " WHERE " &
                "  tbPartLocation.WarehouseName = @WarehouseName AND tbPartLocation.LocationId = @LocationId AND tbPartLocation.PartNo = @PartNo"
                da = CreateParameterizedAdapter(sql, myConnection, transaction,
                    New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue),
                    New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue),
                    New KeyValuePair(Of String, Object)("PartNo", sPartNo))
                da.Fill(dsIssueLocation)
                If dsIssueLocation.Tables(0).Rows.Count = 0 Then dIssueQtyBefore = 0
                If dsIssueLocation.Tables(0).Rows.Count = 1 Then dIssueQtyBefore = CDbl(dsIssueLocation.Tables(0).Rows(0)("Qty"))
                If dsIssueLocation.Tables(0).Rows.Count > 1 Then
                    sResultMessage = "Error AddPartTransaction, more than 1 row returned!"
                    Throw New Exception("Error AddPartTransaction, more than 1 row returned!")
                End If

            End If

            'Receive
            If iTransactionType = 1 Then  '1 Receipt
                '-----------------------------------
                'tbLocationWarehouse
                '-----------------------------------

                'RULE: tbLocationWarehouse gets updated if at least one part gets in or out.
                sql = " UPDATE " &
                      " tbLocationWarehouse " &
                      " SET " &
                      " Active = 1 , " &
                      " UpdateDt = @UpdateDt , " &
                      " UpdtUser = @UpdtUser " &
                      " WHERE " &
                      " WarehouseName = @WarehouseName " &
                      " AND LocationId = @LocationId "

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                ' sUserId is bound as the Integer itself, so the emptiness check sees text such as
                ' 17 and never substitutes DBNull.
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))

                ' No Clear precedes this loop because command carries no parameters yet.
                da = New SqlDataAdapter(command)

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartLocation
                '-----------------------------------
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then
                    sql = " INSERT INTO " &
                          " tbPartLocation " &
                          " ( " &
                          "  LocationId, WarehouseName, PartNo, Qty, UpdateDt, UpdtUser " &
                          " ) VALUES ( " &
                          "  @LocationId, @WarehouseName, @PartNo, @Qty, @UpdateDt, @UpdtUser " &
                          " ) "
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    ' Example: nothing stored yet and 8 received inserts a row with Qty 8; the
                    ' before-value 0 comes from the default, not from the database.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    da = New SqlDataAdapter(command)
                    ' Clear removes the tbLocationWarehouse set before the insert's six parameters
                    ' are added.
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                Else
                    sql = " UPDATE " &
                                 " tbPartLocation " &
                                 " SET " &
                                 " Qty = @Qty , " &
                                 " UpdateDt = @UpdateDt , " &
                                 " UpdtUser = @UpdtUser " &
                              " WHERE " &
                              " WarehouseName = @WarehouseName " &
                              " AND LocationId = @LocationId " &
                              " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    ' Example: 2.5 held and 1.5 received updates the row to 4; a row holding 0 is
                    ' updated, not inserted again.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartTranReceive
                '-----------------------------------
                sql = "INSERT INTO " &
                            "tbPartTranReceive " &
                            "( " &
                                  "PartTransId, " &
                                  "PartNo, " &
                                  "TransType, " &
                                  "ReasonId, " &
                                  "Note, " &
                                  "ToWarehouseName, " &
                                  "ToLocationId, " &
                                  "BeforeQty, " &
                                  "Qty, " &
                                  "UpdtUser, " &
                                  "UpdateDt " &
                            ") " &
              "VALUES " &
                            "( " &
                                  " @PartTransId, " &
                                  " @PartNo, " &
                                  " @TransType, " &
                                  " @ReasonId, " &
                                  " @Note, " &
                                  " @ToWarehouseName, " &
                                  " @ToLocationId, " &
                                  " @BeforeQty, " &
                                  " @Qty, " &
                                  " @UpdtUser, " &
                                  " @UpdateDt " &
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL REC"))
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", txtReasonAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToWarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToLocationId", HiddenLocationIdAddReceipt))
                ' BeforeQty is the destination quantity read at the start, 2.5 in the update
                ' example above.
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dReceiptQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString())) 'Positive number
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                ' The receipt path commits here; iResult holds the ledger insert's count.
                transaction.Commit()

            ElseIf iTransactionType = 2 Or iTransactionType = 3 Then 'Issue      3 Modify

                ' Issues and modifications share one rule: the source row must exist and hold at
                ' least the requested amount; 3 held and 3 requested passes, 3 held and 4
                ' requested throws and rolls back.
                If dsIssueLocation.Tables(0).Rows.Count = 0 OrElse dIssueQtyBefore < CDbl(txtQtyBeingMoved) Then
                    sResultMessage = "Error AddPartTransaction, not enough stock!"
                    Throw New Exception("Error AddPartTransaction, not enough stock!")
                End If
                ' Example: 3 held and 3 issued deletes the row rather than keeping a row with Qty
                ' 0.
                If (dIssueQtyBefore - CDbl(txtQtyBeingMoved) = 0) Then 'Move all out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " DELETE " &
                                  " FROM " &
                                  " tbPartLocation " &
                                  " WHERE " &
                               " WarehouseName = @WarehouseName " &
                               " AND LocationId = @LocationId " &
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    ' Command is still empty in this branch, so no Clear is needed before these
                    ' three parameters.
                    da = New SqlDataAdapter(command)

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next


                Else 'Some stays, some moves out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " UPDATE " &
                                  " tbPartLocation " &
                                  " SET " &
                                  " Qty = @Qty , " &
                                  " UpdateDt = @UpdateDt , " &
                                  " UpdtUser = @UpdtUser " &
                               " WHERE " &
                               " WarehouseName = @WarehouseName " &
                               " AND LocationId = @LocationId " &
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    ' Example: 9 held and 2 issued stores 7.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dIssueQtyBefore - CDbl(txtQtyBeingMoved)).ToString()))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If
                command.CommandText = sql
                ' This statement's count is discarded; iResult is set by the ledger insert.
                command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartTranIssue
                '-----------------------------------
                sql = "INSERT INTO " &
                            "tbPartTranIssue " &
                            "( " &
                                  "PartTransId, " &
                                  "PartNo, " &
                                  "TransType, " &
                                  "ReasonId, " &
                                  "Note, " &
                                  "FromWarehouseName, " &
                                  "FromLocationId, " &
                                  "BeforeQty, " &
                                  "Qty, " &
                                  "UpdtUser, " &
                                  "UpdateDt " &
                            ") " &
              "VALUES " &
                            "( " &
                                  " @PartTransId, " &
                                  " @PartNo, " &
                                  " @TransType, " &
                                  " @ReasonId, " &
                                  " @Note, " &
                                  " @FromWarehouseName, " &
                                  " @FromLocationId, " &
                                  " @BeforeQty, " &
                                  " @Qty, " &
                                  " @UpdtUser, " &
                                  " @UpdateDt " &
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL ISSUE"))
                ' Issue and modify ledger rows use the caller's reason and note under the fixed
                ' type MANUAL ISSUE; type 3 is recorded exactly like type 2.
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", txtReasonAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("FromWarehouseName", HiddenWarehouseNameAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("FromLocationId", HiddenLocationIdAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dIssueQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                ' Clear drops the three or six tbPartLocation parameters before the ledger set is
                ' added.
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next


                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                ' Commits the issue or modification; any exception before this point rolls it back
                ' instead.
                transaction.Commit()
            ElseIf iTransactionType = 4 Then 'Move

                '-----------------------------------
                'tbLocationWarehouse
                '-----------------------------------

                'RULE: tbLocationWarehouse gets updated if at least one part gets in or out.
                sql = " UPDATE " &
                      " tbLocationWarehouse " &
                      " SET " &
                      " Active = 1 , " &
                      " UpdateDt = @UpdateDt , " &
                      " UpdtUser = @UpdtUser " &
                      " WHERE " &
                      " WarehouseName = @WarehouseName " &
                      " AND LocationId = @LocationId "

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                ' Only the destination of the move is marked active.
                parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))

                da = New SqlDataAdapter(command)

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                ' The source check comes after the destination was marked active, so a refused
                ' move also undoes that update through the rollback.
                If dsIssueLocation.Tables(0).Rows.Count = 0 OrElse dIssueQtyBefore < CDbl(txtQtyBeingMoved) Then
                    sResultMessage = "Error AddPartTransaction, not enough stock!"
                    Throw New Exception("Error AddPartTransaction, not enough stock!")
                End If
                If (dIssueQtyBefore - CDbl(txtQtyBeingMoved) = 0) Then 'Move all out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " DELETE " &
                                  " FROM " &
                                  " tbPartLocation " &
                                  " WHERE " &
                               " WarehouseName = @WarehouseName " &
                               " AND LocationId = @LocationId " &
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    ' Clear removes the tbLocationWarehouse parameters from the first statement of
                    ' the move.
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next


                Else 'Some stays, some moves out

                    '-----------------------------------
                    'tbPartLocation
                    '-----------------------------------
                    sql = " UPDATE " &
                                  " tbPartLocation " &
                                  " SET " &
                                  " Qty = @Qty , " &
                                  " UpdateDt = @UpdateDt , " &
                                  " UpdtUser = @UpdtUser " &
                               " WHERE " &
                               " WarehouseName = @WarehouseName " &
                               " AND LocationId = @LocationId " &
                               " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dIssueQtyBefore - CDbl(txtQtyBeingMoved)).ToString()))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddIssue))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If
                command.CommandText = sql
                ' The source side is written before the destination; both stay pending until the
                ' Commit at the end of the move.
                command.ExecuteNonQuery()

                'Receive
                '-----------------------------------
                'tbPartLocation
                '-----------------------------------
                If dsReceiptLocation.Tables(0).Rows.Count = 0 Then
                    sql = " INSERT INTO " &
                          " tbPartLocation " &
                          " ( " &
                          "  LocationId, WarehouseName, PartNo, Qty, UpdateDt, UpdtUser " &
                          " ) VALUES ( " &
                          "  @LocationId, @WarehouseName, @PartNo, @Qty, @UpdateDt, @UpdtUser " &
                          " ) "
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    ' Example: moving 4 to a location without the part inserts 4 there; moving 4
                    ' to a location holding 1 updates it to 5.
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                Else
                    sql = " UPDATE " &
                                 " tbPartLocation " &
                                 " SET " &
                                 " Qty = @Qty , " &
                                 " UpdateDt = @UpdateDt , " &
                                 " UpdtUser = @UpdtUser " &
                              " WHERE " &
                              " WarehouseName = @WarehouseName " &
                              " AND LocationId = @LocationId " &
                              " AND PartNo = @PartNo"
                    parameters = New List(Of KeyValuePair(Of String, Object))()
                    parameters.Add(New KeyValuePair(Of String, Object)("Qty", (dReceiptQtyBefore + CDbl(txtQtyBeingMoved)).ToString())) 'Positive number
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                    parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                    parameters.Add(New KeyValuePair(Of String, Object)("WarehouseName", HiddenWarehouseNameAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("LocationId", HiddenLocationIdAddReceipt))
                    parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                    da = New SqlDataAdapter(command)
                    da.SelectCommand.Parameters.Clear()

                    For Each objectParam As KeyValuePair(Of String, Object) In parameters
                        If objectParam.Value.ToString().Length = 0 Then
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                        End If
                    Next
                End If

                command.CommandText = sql
                command.ExecuteNonQuery()


                '-----------------------------------
                ' tbPartTranIssue
                '-----------------------------------
                sql = "INSERT INTO " &
                            "tbPartTranIssue " &
                            "( " &
                                  "PartTransId, " &
                                  "PartNo, " &
                                  "TransType, " &
                                  "ReasonId, " &
                                  "Note, " &
                                  "FromWarehouseName, " &
                                  "FromLocationId, " &
                                  "BeforeQty, " &
                                  "Qty, " &
                                  "UpdtUser, " &
                                  "UpdateDt " &
                            ") " &
              "VALUES " &
                            "( " &
                                  " @PartTransId, " &
                                  " @PartNo, " &
                                  " @TransType, " &
                                  " @ReasonId, " &
                                  " @Note, " &
                                  " @FromWarehouseName, " &
                                  " @FromLocationId, " &
                                  " @BeforeQty, " &
                                  " @Qty, " &
                                  " @UpdtUser, " &
                                  " @UpdateDt " &
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL ISSUE"))
                ' The issue half of a move records LOCATION OUT with the receipt-side note and the
                ' source's before-quantity.
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", "LOCATION OUT"))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("FromWarehouseName", HiddenWarehouseNameAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("FromLocationId", HiddenLocationIdAddIssue))
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dIssueQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                ' Clear drops the destination's tbPartLocation parameters before the issue ledger
                ' set.
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                '-----------------------------------
                'tbPartTranReceive
                '-----------------------------------
                sql = "INSERT INTO " &
                            "tbPartTranReceive " &
                            "( " &
                                  "PartTransId, " &
                                  "PartNo, " &
                                  "TransType, " &
                                  "ReasonId, " &
                                  "Note, " &
                                  "ToWarehouseName, " &
                                  "ToLocationId, " &
                                  "BeforeQty, " &
                                  "Qty, " &
                                  "UpdtUser, " &
                                  "UpdateDt " &
                            ") " &
              "VALUES " &
                            "( " &
                                  " @PartTransId, " &
                                  " @PartNo, " &
                                  " @TransType, " &
                                  " @ReasonId, " &
                                  " @Note, " &
                                  " @ToWarehouseName, " &
                                  " @ToLocationId, " &
                                  " @BeforeQty, " &
                                  " @Qty, " &
                                  " @UpdtUser, " &
                                  " @UpdateDt " &
                            ")"

                parameters = New List(Of KeyValuePair(Of String, Object))()
                parameters.Add(New KeyValuePair(Of String, Object)("PartTransId", iPartTransId.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("PartNo", sPartNo.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("TransType", "MANUAL REC"))
                ' The receipt half records LOCATION IN under the same PartTransId, with the
                ' destination's before-quantity.
                parameters.Add(New KeyValuePair(Of String, Object)("ReasonId", "LOCATION IN"))
                parameters.Add(New KeyValuePair(Of String, Object)("Note", txtNoteAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToWarehouseName", HiddenWarehouseNameAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("ToLocationId", HiddenLocationIdAddReceipt))
                parameters.Add(New KeyValuePair(Of String, Object)("BeforeQty", dReceiptQtyBefore.ToString()))
                parameters.Add(New KeyValuePair(Of String, Object)("Qty", txtQtyBeingMoved.ToString())) 'Positive number
                parameters.Add(New KeyValuePair(Of String, Object)("UpdtUser", sUserId))
                parameters.Add(New KeyValuePair(Of String, Object)("UpdateDt", sUpdateDt))
                da = New SqlDataAdapter(command)
                da.SelectCommand.Parameters.Clear()

                For Each objectParam As KeyValuePair(Of String, Object) In parameters
                    If objectParam.Value.ToString().Length = 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, DBNull.Value)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@" + objectParam.Key, objectParam.Value)
                    End If
                Next

                command.CommandText = sql
                iResult = command.ExecuteNonQuery()

                ' Each branch commits on its own; when iTransactionType matched none of them, the
                ' transaction is still open here and the Finally's Close rolls it back, leaving
                ' iResult at -1.
                transaction.Commit()

            End If

        Catch ex As Exception
            ' The exception text replaces any message set before a Throw; for the refusals above
            ' both carry the same words.
            sResultMessage = ex.Message
            Try
                transaction.Rollback()
            Catch eT As Exception
                'insure the connection
                If transaction.Connection IsNot Nothing Then
                    Logging.LogInfo(eT)
                End If
            End Try
            Logging.LogInfo(ex, "Error occured at row: " + iResult.ToString)
            Return 0
        Finally
            myConnection.Close()
        End Try
        Return iResult
    End Function

End Class
