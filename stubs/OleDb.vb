' Stand-in for SQL Server reached through System.Data.OleDb: Mono has no OleDb provider, and no SQL Server,
' linked server or SQL Agent can be had here. It runs the statements that the wizard sends, unchanged,
' against data kept in files under the folder that the LORSADEX_SQL_DATA environment variable names:
'   <folder>/<server>/<database>/<object>.sql   a view, table or procedure: its CREATE statement
'   <folder>/<server>/linked/<linked server>.csv  that linked server's OA_COLUMNS catalog, header first
'   <folder>/<server>/msdb/<job>.sql             a SQL Agent job: the procedure calls that built it
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Failures come as DataException here, where the real provider raises OleDbException.
    ''' </summary>
    Public Class OleDbConnection
        Private ReadOnly connectionText As String
        Friend ServerFolder As String
        Friend DatabaseFolder As String

        Public Sub New(ByVal connectionString As String)
            connectionText = connectionString
        End Sub

        Public Sub Open()
            Dim settings As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionText}
            Dim root As String = Environment.GetEnvironmentVariable("LORSADEX_SQL_DATA")
            Dim server As String = If(settings.ContainsKey("Data Source"), CStr(settings("Data Source")), "")
            Dim database As String = If(settings.ContainsKey("Initial Catalog"), CStr(settings("Initial Catalog")), "")
            If String.IsNullOrEmpty(root) OrElse server = "" OrElse Not Directory.Exists(Path.Combine(root, server)) Then
                Throw New DataException("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied.")
            End If
            If database = "" OrElse Not Directory.Exists(Path.Combine(root, server, database)) Then
                Throw New DataException("Cannot open database """ & database & """ requested by the login. The login failed.")
            End If
            ServerFolder = Path.Combine(root, server)
            DatabaseFolder = Path.Combine(ServerFolder, database)
        End Sub

        Public Sub Close()
            ServerFolder = Nothing
            DatabaseFolder = Nothing
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' The name is ignored and nothing is returned, while the real AddWithValue returns the new
        ''' OleDbParameter; only the order of the calls decides which "?" each value fills.
        ''' </summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        ''' <summary>
        ''' Stored but never read, so CommandText always runs as statement text; the real command
        ''' with CommandType.StoredProcedure treats it as a procedure name.
        ''' </summary>
        Public Property CommandType As CommandType
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal commandText As String)
            Me.CommandText = commandText
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Execute()
            ' Always -1 whatever ran, where the real method gives the affected row count for
            ' INSERT, UPDATE and DELETE.
            Return -1
        End Function

        Public Function ExecuteScalar() As Object
            Dim result As DataTable = Execute()
            If result Is Nothing OrElse result.Rows.Count = 0 Then Return Nothing
            Return result.Rows(0)(0)
        End Function

        ' Binds the parameters by position to the "?" marks outside string literals, then runs the statement.
        Friend Function Execute() As DataTable
            If Connection Is Nothing OrElse Connection.ServerFolder Is Nothing Then
                Throw New InvalidOperationException("The command needs an open connection.")
            End If
            Dim sql As New Text.StringBuilder
            Dim inLiteral As Boolean = False
            Dim index As Integer = 0
            For Each c As Char In CommandText
                If c = "'"c Then inLiteral = Not inLiteral
                If c = "?"c AndAlso Not inLiteral Then
                    ' Each value is written into the statement text as an N'...' literal with its
                    ' quotes doubled, where the real provider sends parameters apart from the
                    ' text.
                    sql.Append("N'" & CStr(Parameters.Values(index)).Replace("'", "''") & "'")
                    index += 1
                Else
                    sql.Append(c)
                End If
            Next
            Return New SqlServerStandIn(Connection).Run(sql.ToString().Trim())
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly selectCommand As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.selectCommand = selectCommand
        End Sub

        ''' <summary>
        ''' Needs an already open connection, because Execute throws otherwise; DbDataAdapter.Fill
        ''' opens a closed connection itself and closes it again.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Dim result As DataTable = selectCommand.Execute()
            If result Is Nothing Then Return 0
            dataSet.Tables.Add(result)
            Return result.Rows.Count
        End Function
    End Class

    ' Runs one statement against the files of an open connection's server and database.
    Friend Class SqlServerStandIn
        Private Const Literal As String = "N?'((?:[^']|'')*)'"
        Private ReadOnly connection As OleDbConnection

        Public Sub New(ByVal connection As OleDbConnection)
            Me.connection = connection
        End Sub

        Public Function Run(ByVal sql As String) As DataTable
            Dim m As Match = Regex.Match(sql, "^EXEC\s+sp_testlinkedserver\s+" & Literal & "$", RegexOptions.IgnoreCase)
            If m.Success Then
                ReadCatalog(Unquote(m.Groups(1).Value))
                Return Nothing
            End If

            m = Regex.Match(sql, "^sp_tables_ex\s+" & Literal & "$", RegexOptions.IgnoreCase)
            If m.Success Then Return ListTables(ReadCatalog(Unquote(m.Groups(1).Value)))

            m = Regex.Match(sql, "^select\s+\*\s+from\s+openquery\(\s*\[?([^\],]+?)\]?\s*,\s*'((?:[^']|'')*)'\s*\)$", RegexOptions.IgnoreCase)
            If m.Success Then Return QueryCatalog(ReadCatalog(m.Groups(1).Value), Unquote(m.Groups(2).Value), sql)

            m = Regex.Match(sql, "^IF\s+EXISTS\s*\(.*\)\s*DROP\s+(VIEW|TABLE|PROCEDURE)\s+\[dbo\]\.\[((?:[^\]]|\]\])+)\]$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim file As String = ObjectFile(m.Groups(2).Value.Replace("]]", "]"))
                ' The IF EXISTS condition is never evaluated. The file is deleted when it exists
                ' and its CREATE names the same kind.
                If IO.File.Exists(file) AndAlso ObjectKind(file) = m.Groups(1).Value.ToUpperInvariant() Then IO.File.Delete(file)
                Return Nothing
            End If

            m = Regex.Match(sql, "^CREATE\s+(VIEW|TABLE|PROCEDURE)\s+\[dbo\]\.\[((?:[^\]]|\]\])+)\]", RegexOptions.IgnoreCase)
            If m.Success Then
                Dim name As String = m.Groups(2).Value.Replace("]]", "]")
                If IO.File.Exists(ObjectFile(name)) Then
                    Throw New DataException("There is already an object named '" & name & "' in the database.")
                End If
                IO.File.WriteAllText(ObjectFile(name), sql)
                Return Nothing
            End If

            m = Regex.Match(sql, "^IF\s+EXISTS\s*\(\s*SELECT\s+job_id\s+FROM\s+msdb\.dbo\.sysjobs_view\s+WHERE\s+name\s*=\s*" & Literal & "\s*\)\s*EXEC\s+msdb\.dbo\.sp_delete_job\s", RegexOptions.IgnoreCase)
            If m.Success Then
                If IO.File.Exists(JobFile(Unquote(m.Groups(1).Value))) Then IO.File.Delete(JobFile(Unquote(m.Groups(1).Value)))
                Return Nothing
            End If

            m = Regex.Match(sql, "^(?:EXEC\s+)?msdb\.dbo\.(sp_add_job|sp_add_jobstep|sp_update_job|sp_add_jobschedule|sp_add_jobserver|sp_start_job)\s+(?:@job_name\s*=\s*)?" & Literal, RegexOptions.IgnoreCase)
            If m.Success Then
                Dim job As String = Unquote(m.Groups(2).Value)
                Dim exists As Boolean = IO.File.Exists(JobFile(job))
                If m.Groups(1).Value.ToLowerInvariant() = "sp_add_job" Then
                    If exists Then Throw New DataException("The specified @job_name ('" & job & "') already exists.")
                    Directory.CreateDirectory(Path.GetDirectoryName(JobFile(job)))
                ElseIf Not exists Then
                    Throw New DataException("The specified @job_name ('" & job & "') does not exist.")
                End If
                ' Every job call, sp_start_job included, is only appended to the job's file and
                ' nothing runs, unlike SQL Agent, where sp_start_job starts the job.
                IO.File.AppendAllText(JobFile(job), sql & Environment.NewLine)
                Return Nothing
            End If

            m = Regex.Match(sql, "^select\s+max\(active_start_time\)\s+from\s+\[msdb\]\.\[dbo\]\.\[sysschedules\]\s+where\s+name\s+like\s+'((?:[^']|'')*)'$", RegexOptions.IgnoreCase)
            If m.Success Then Return LatestStartTime(Unquote(m.Groups(1).Value))

            Throw New DataException("The SQL Server stand-in does not run this statement: " & sql)
        End Function

        Private Shared Function Unquote(ByVal value As String) As String
            Return value.Replace("''", "'")
        End Function

        Private Function ObjectFile(ByVal name As String) As String
            Return Path.Combine(connection.DatabaseFolder, name & ".sql")
        End Function

        ' VIEW, TABLE or PROCEDURE, from the CREATE statement that the file keeps.
        Private Shared Function ObjectKind(ByVal file As String) As String
            Return Regex.Match(IO.File.ReadAllText(file), "^CREATE\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value.ToUpperInvariant()
        End Function

        Private Function JobFile(ByVal job As String) As String
            Return Path.Combine(connection.ServerFolder, "msdb", job & ".sql")
        End Function

        Private Function ReadCatalog(ByVal linkedServer As String) As DataTable
            Dim file As String = Path.Combine(connection.ServerFolder, "linked", linkedServer.Trim() & ".csv")
            If Not IO.File.Exists(file) Then
                Throw New DataException("Could not find server '" & linkedServer & "' in sys.servers. Verify that the correct server name was specified.")
            End If
            Dim catalog As New DataTable("Table")
            Dim lines() As String = IO.File.ReadAllLines(file)
            For Each column As String In lines(0).Split(","c)
                catalog.Columns.Add(column.Trim())
            Next
            For Each line As String In lines.Skip(1).Where(Function(l) l.Trim() <> "")
                catalog.Rows.Add(line.Split(","c).Select(Function(v) CObj(v.Trim())).ToArray())
            Next
            Return catalog
        End Function

        Private Shared Function ListTables(ByVal catalog As DataTable) As DataTable
            Dim tables As New DataTable("Table")
            For Each column As String In {"TABLE_CAT", "TABLE_SCHEM", "TABLE_NAME", "TABLE_TYPE", "REMARKS"}
                tables.Columns.Add(column)
            Next
            For Each row As DataRow In catalog.Rows
                If tables.Select("TABLE_NAME = '" & CStr(row("TABLE_NAME")).Replace("'", "''") & "'").Length = 0 Then
                    ' Every table gets TABLE_TYPE TABLE and null REMARKS, whatever the catalog
                    ' holds.
                    tables.Rows.Add(row("TABLE_QUALIFIER"), row("TABLE_OWNER"), row("TABLE_NAME"), "TABLE", DBNull.Value)
                End If
            Next
            Return tables
        End Function

        ' Runs "SELECT * | column | MAX(column) FROM OA_COLUMNS WHERE column = 'value' [AND ...]" on the catalog.
        Private Shared Function QueryCatalog(ByVal catalog As DataTable, ByVal query As String, ByVal sql As String) As DataTable
            Dim condition As String = "(?<column>\w+)\s*=\s*'(?<value>(?:[^']|'')*)'"
            Dim m As Match = Regex.Match(query, "^\s*SELECT\s+(\*|\w+|MAX\(\s*\w+\s*\))\s+FROM\s+OA_COLUMNS\s+WHERE\s+" & condition & "(?:\s+AND\s+" & condition & ")*\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New DataException("The SQL Server stand-in does not run this statement: " & sql)
            Dim columns As CaptureCollection = m.Groups("column").Captures
            Dim values As CaptureCollection = m.Groups("value").Captures
            Dim rows As IEnumerable(Of DataRow) = catalog.Rows.Cast(Of DataRow)().Where(
                Function(row) Enumerable.Range(0, columns.Count).All(Function(i) CStr(row(columns(i).Value)) = Unquote(values(i).Value)))

            Dim selected As String = m.Groups(1).Value
            If selected = "*" Then
                Dim result As DataTable = catalog.Clone()
                For Each row As DataRow In rows
                    result.ImportRow(row)
                Next
                Return result
            End If
            Dim aggregate As Match = Regex.Match(selected, "^MAX\(\s*(\w+)\s*\)$", RegexOptions.IgnoreCase)
            Dim answer As New DataTable("Table")
            If aggregate.Success Then
                answer.Columns.Add("", GetType(Integer))
                Dim numbers As List(Of Integer) = rows.Select(Function(row) CInt(row(aggregate.Groups(1).Value))).ToList()
                answer.Rows.Add(If(numbers.Count = 0, DBNull.Value, CObj(numbers.Max())))
            Else
                answer.Columns.Add(selected)
                For Each row As DataRow In rows
                    answer.Rows.Add(row(selected))
                Next
            End If
            Return answer
        End Function

        ' The latest active_start_time among the kept job schedules whose name is LIKE the pattern.
        Private Function LatestStartTime(ByVal pattern As String) As DataTable
            ' Only % and _ act as wildcards, because Regex.Escape makes [ literal, unlike SQL
            ' LIKE, where brackets form a character set.
            Dim namePattern As New Regex("^" & Regex.Escape(pattern).Replace("%", ".*").Replace("_", ".") & "$", RegexOptions.IgnoreCase)
            Dim times As New List(Of Integer)
            Dim folder As String = Path.Combine(connection.ServerFolder, "msdb")
            If Directory.Exists(folder) Then
                For Each line As String In Directory.GetFiles(folder, "*.sql").SelectMany(AddressOf IO.File.ReadAllLines)
                    Dim schedule As Match = Regex.Match(line, "sp_add_jobschedule\s.*@name=" & Literal & ".*@active_start_time=(\d+)", RegexOptions.IgnoreCase)
                    If schedule.Success AndAlso namePattern.IsMatch(Unquote(schedule.Groups(1).Value)) Then times.Add(CInt(schedule.Groups(2).Value))
                Next
            End If
            Dim result As New DataTable("Table")
            result.Columns.Add("", GetType(Integer))
            result.Rows.Add(If(times.Count = 0, DBNull.Value, CObj(times.Max())))
            Return result
        End Function
    End Class

End Namespace
