''' <summary>
''' Lets the user pick a table exposed through a linked server and choose its fields, then generates
''' local database objects that copy that table's data: OPENQUERY views, main and stage tables, pull
''' and merge stored procedures, and SQL Server Agent jobs that run them. Showing the form lists the
''' remote tables. Picking one loads its column metadata into lstFields, auto-checks sys_id and
''' sys_updated_on, and sets the shared DailyPull flag. The build button calls the Create methods in
''' a fixed order; each drops and recreates its object from the checked fields and logs its outcome
''' through AddListItem. The full pull job is started as soon as it is created, so the view, table
''' and procedure it runs must already exist. All SQL is built by string concatenation, with
''' QuoteIdentifierPart applied to names inside brackets and EscapeLiteral applied to text inside
''' quoted literals.
''' </summary>
Public Class SelectTable
    Private Sub SelectTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Reloads the field list for the newly chosen table and decides whether the incremental daily
    ''' path is possible. DailyPull stays True only when both sys_id and sys_updated_on are found,
    ''' and btnCreateDataWarehouseObjects_Click later reads that flag to choose how many objects to
    ''' build.
    ''' </summary>
    Private Sub lstTables_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstTables.SelectedIndexChanged
        Try
            ' The table name sits inside a literal that is itself inside the OPENQUERY literal, so
            ' it is escaped twice. For example, x'y becomes x''''y here, x''y in the remote query
            ' text, and x'y at the remote source.
            Dim sSQLCommand As String = "select * from openquery(" & LinkedServerName & ",'SELECT * from OA_COLUMNS WHERE TABLE_NAME = ''" & EscapeLiteral(EscapeLiteral(lstTables.Text)) & "''')"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            Dim da As New OleDb.OleDbDataAdapter(dbCommand)
            Dim ds As New DataSet
            dbConnection.Open()
            ' Fill opens no connection of its own here because one is already open; closing it
            ' right after keeps the connection alive only for this single query.
            da.Fill(ds)
            dbConnection.Close()

            ' Binding replaces the previous table's rows, so each item in lstFields is a
            ' DataRowView over one metadata row, which is what the ItemArray(3) lookups below rely
            ' on.
            lstFields.DataSource = ds.Tables(0)
            lstFields.DisplayMember = "COLUMN_NAME"

            'check sys_id and sys_updated_on fields
            Dim iCount As Integer = 0
            Dim sFieldName As String = ""
            Dim dataItem As Object

            ' A table with no metadata rows skips the auto-check entirely and leaves DailyPull at
            ' whatever value it had before.
            If lstFields.Items.Count > 0 Then

                ' Clears any checks left over from an earlier selection so that only the fields
                ' picked for this table count.
                For Each iSelected As Integer In lstFields.CheckedIndices
                    lstFields.SetItemChecked(iSelected, False)
                Next

                iCount = 0
                sFieldName = ""

                ' A linear search that counts items from 1. When the loop exits on a match, iCount
                ' - 1 is the zero-based index of sys_id; when it finishes without one, sFieldName
                ' holds the last item's name, so the test below fails.
                For Each dataItem In lstFields.Items
                    iCount = iCount + 1
                    ' Index 3 of the metadata row is the value the code treats as the field name
                    ' everywhere in this form.
                    sFieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If sFieldName = "sys_id" Then
                        Exit For
                    End If
                Next

                ' For example, if sys_id is the third item, iCount is 3 and index 2 is checked.
                If sFieldName = "sys_id" Then
                    lstFields.SetItemChecked(iCount - 1, True)
                    DailyPull = True
                Else
                    DailyPull = False
                    MessageBox.Show("This table has no 'sys_id field' to use for the daily merge. A full pull will be required each time", "Missing Merge Field", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' The same search runs again for sys_updated_on, so the two marker fields can
                ' appear in either order.
                iCount = 0
                sFieldName = ""

                For Each dataItem In lstFields.Items
                    iCount = iCount + 1
                    sFieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If sFieldName = "sys_updated_on" Then
                        Exit For
                    End If
                Next


                If sFieldName = "sys_updated_on" Then
                    lstFields.SetItemChecked(iCount - 1, True)
                Else
                    ' This overrides a True set by the sys_id branch, so a table missing either
                    ' field falls back to full pulls only. A table missing both fields shows two
                    ' messages.
                    DailyPull = False
                    MessageBox.Show("This table has no 'sys_updated_on' field to use for the daily merge. A full pull will be required each time", "Missing Merge Field", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If

        Catch ex As Exception
            ' Any failure, such as the linked server being unreachable, is reported and leaves the
            ' previous field list bound.
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SelectTable_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Try

            ' sp_tables_ex returns the catalog of the named linked server, with one row per
            ' object.
            Dim sSQLCommand As String = "sp_tables_ex '" & LinkedServerName & "'"

            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            Dim da As New OleDb.OleDbDataAdapter(dbCommand)
            Dim ds As New DataSet


            dbConnection.Open()
            da.Fill(ds)
            dbConnection.Close()

            Dim dv As New DataView(ds.Tables(0))
            ' Keeps only base tables, so views and system objects reported by the linked server
            ' are not offered.
            dv.RowFilter = "TABLE_TYPE = 'TABLE'"

            lstTables.DataSource = dv
            lstTables.DisplayMember = "TABLE_NAME"

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds every object for the chosen table. Each Create method catches its own errors and logs
    ''' a fail line, so a failure does not stop the sequence, and later objects may then fail
    ''' because they depend on an earlier one.
    ''' </summary>
    Private Sub btnCreateDataWarehouseObjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateDataWarehouseObjects.Click

        Try
            Dim iCount As Integer = 0
            Dim sFieldName As String = ""
            Dim dataItem As Object


            ' Re-checks sys_id and sys_updated_on in case the user unchecked them. The Create
            ' methods build the column lists only from checked items, and the daily path needs
            ' sys_id as the key.
            If lstFields.Items.Count > 0 Then

                iCount = 0
                sFieldName = ""

                For Each dataItem In lstFields.Items
                    iCount = iCount + 1
                    sFieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If sFieldName = "sys_id" Then
                        Exit For
                    End If
                Next

                If sFieldName = "sys_id" Then
                    lstFields.SetItemChecked(iCount - 1, True)
                End If

                iCount = 0
                sFieldName = ""

                For Each dataItem In lstFields.Items
                    iCount = iCount + 1
                    sFieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If sFieldName = "sys_updated_on" Then
                        Exit For
                    End If
                Next


                If sFieldName = "sys_updated_on" Then
                    lstFields.SetItemChecked(iCount - 1, True)
                End If

            End If

            ' The daily path builds nine objects and the full-only path builds four. Each progress
            ' Maximum matches its number of increments, so the bar ends exactly full before it is
            ' hidden and reset.
            If DailyPull Then
                pgObjectBuild.Visible = True
                pgObjectBuild.Maximum = 9

                CreateFullView()
                pgObjectBuild.Value += 1
                CreateStageView()
                pgObjectBuild.Value += 1
                CreateFullTable()
                pgObjectBuild.Value += 1
                CreateStageTable()
                pgObjectBuild.Value += 1
                CreateFullPullSP()
                pgObjectBuild.Value += 1
                CreateStagePullSP()
                pgObjectBuild.Value += 1
                CreateMergeSP()
                pgObjectBuild.Value += 1
                CreateFullPullJob()
                pgObjectBuild.Value += 1
                CreateStagePullJob()
                pgObjectBuild.Value += 1

                pgObjectBuild.Visible = False
                pgObjectBuild.Value = 0

                ' Scrolls the log so the newest line, the last Create method's result, is visible.
                ' Update forces the list to repaint immediately.
                lvObjectBuild.EnsureVisible(lvObjectBuild.Items.Count - 1)
                lvObjectBuild.Update()

            Else
                ' Without sys_id or sys_updated_on, no stage view, stage table, merge procedure or
                ' daily job is built, and only the truncate-and-reload chain is created.
                pgObjectBuild.Visible = True
                pgObjectBuild.Maximum = 4
                CreateFullView()
                pgObjectBuild.Value += 1
                CreateFullTable()
                pgObjectBuild.Value += 1
                CreateFullPullSP()
                pgObjectBuild.Value += 1
                CreateFullPullJob()
                pgObjectBuild.Value += 1

                pgObjectBuild.Visible = False
                pgObjectBuild.Value = 0

                lvObjectBuild.EnsureVisible(lvObjectBuild.Items.Count - 1)
                lvObjectBuild.Update()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Recreates vw_sn_bi_full_&lt;table&gt; as a pass-through view that selects the chosen fields
    ''' from the remote table through OPENQUERY.
    ''' </summary>
    Private Sub CreateFullView()
        Try
            ' Inside OBJECT_ID the bracketed name is also inside an N'' literal, so it gets both
            ' escapes. The DROP statement uses only the bracket escape.
            Dim sSQLCommand As String = "IF  EXISTS (SELECT * FROM sys.views WHERE object_id = OBJECT_ID(N'[dbo].[vw_sn_bi_full_" & EscapeLiteral(QuoteIdentifierPart(lstTables.Text)) & "]')) DROP VIEW [dbo].[vw_sn_bi_full_" & QuoteIdentifierPart(lstTables.Text) & "]"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            Dim sFieldcommand As String = ""
            Dim FieldName As String
            Dim FieldDataType As String

            ' Calls GetFieldDataType once per checked field, which opens a separate connection and
            ' runs a remote query each time.
            For Each dataItem In lstFields.CheckedItems
                FieldDataType = GetFieldDataType(CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3)))
                FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                ' Excludes sys_updated_on and any field whose name contains notes or description.
                ' Every Create method applies this same filter, so view columns, table columns and
                ' procedure column lists stay aligned.
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" AndAlso _
                   Not FieldName.Contains("notes") AndAlso _
                   Not FieldName.Contains("description") Then

                    Select Case FieldDataType
                        ' NUMERIC and BIT values are cast to FLOAT and aliased back to their own
                        ' names. This keeps view column names equal to table column names, which
                        ' the pull procedures depend on.
                        Case "NUMERIC"
                            sFieldcommand = sFieldcommand & " CAST(" & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & " AS FLOAT) AS " & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & ", "
                        Case "BIT"
                            sFieldcommand = sFieldcommand & " CAST(" & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & " AS FLOAT) AS " & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & ", "
                        Case Else
                            sFieldcommand = sFieldcommand & " " & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & ", "
                    End Select
                End If
            Next
            lstFields.TopIndex = 0

            ' Drops the trailing ", " after the last field. For example, " a,  b, " becomes " a,
            ' b". With no qualifying fields, the length is -2, Left throws, and the catch logs a
            ' failure.
            sFieldcommand = Microsoft.VisualBasic.Left(sFieldcommand, Len(sFieldcommand) - 2)

            ' The select list and the table name are placed inside the OPENQUERY string literal,
            ' so only the quote escape is applied to them.
            sSQLCommand = "CREATE VIEW [dbo].[vw_sn_bi_full_" & QuoteIdentifierPart(lstTables.Text) & "] AS Select * from OpenQuery(" & LinkedServerName & _
                                                             ", 'Select " & EscapeLiteral(sFieldcommand) & " FROM " & EscapeLiteral(lstTables.Text) & "')"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateFullView", True)

        Catch ex As Exception
            AddListItem("CreateFullView", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same as CreateFullView, except that the remote query keeps only recently updated rows. That
    ''' keeps the stage load small for the daily merge.
    ''' </summary>
    Private Sub CreateStageView()
        Try
            Dim sSQLCommand As String = "IF  EXISTS (SELECT * FROM sys.views WHERE object_id = OBJECT_ID(N'[dbo].[vw_sn_bi_stage_" & EscapeLiteral(QuoteIdentifierPart(lstTables.Text)) & "]')) DROP VIEW [dbo].[vw_sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "]"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            Dim sFieldcommand As String = ""
            Dim FieldName As String
            Dim FieldDataType As String

            For Each dataItem In lstFields.CheckedItems
                ' sys_updated_on is still used in the WHERE clause below but is not part of the
                ' selected columns.
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldDataType = GetFieldDataType(CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3)))
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then


                        Select Case FieldDataType
                            Case "NUMERIC"
                                sFieldcommand = sFieldcommand & " CAST(" & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & " AS FLOAT) AS " & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & ", "
                            Case "BIT"
                                sFieldcommand = sFieldcommand & " CAST(" & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & " AS FLOAT) AS " & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & ", "
                            Case Else
                                sFieldcommand = sFieldcommand & " " & CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) & ", "
                        End Select
                    End If
                End If
            Next
            lstFields.TopIndex = 0

            sFieldcommand = Microsoft.VisualBasic.Left(sFieldcommand, Len(sFieldcommand) - 2)

            ' The ODBC escape functions compare sys_updated_on with one day before the current
            ' date at the remote source. A daily run therefore picks up changes made since the
            ' start of the previous day.
            sSQLCommand = "CREATE VIEW [dbo].[vw_sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "] AS Select * from OpenQuery(" & LinkedServerName & _
                                                             ", 'Select " & EscapeLiteral(sFieldcommand) & " FROM " & EscapeLiteral(lstTables.Text) & " where sys_updated_on >= {fn TIMESTAMPADD(SQL_TSI_DAY, -1, {fn CURDATE()})}')"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateStageView", True)

        Catch ex As Exception
            AddListItem("CreateStageView", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates sn_bi_main_&lt;table&gt;, the destination for both the full pull and the daily
    ''' merge, with columns typed from the remote metadata.
    ''' </summary>
    Private Sub CreateFullTable()
        Try
            Dim sSQLCommand As String = "IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[sn_bi_main_" & EscapeLiteral(QuoteIdentifierPart(lstTables.Text)) & "]') AND type in (N'U'))DROP TABLE [dbo].[sn_bi_main_" & QuoteIdentifierPart(lstTables.Text) & "]"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            Dim sFieldcommand As String = ""
            Dim FieldName As String
            Dim FieldDataType As String

            For Each dataItem In lstFields.CheckedItems
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldDataType = GetFieldDataType(CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3)))
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then

                        ' Maps remote types to local ones: NUMERIC and BIT become float, TIMESTAMP
                        ' becomes datetime2(7), and everything else becomes varchar sized by
                        ' GetMaxVarchar. A type result of "Error" also lands in the varchar case.
                        Select Case FieldDataType
                            Case "NUMERIC"
                                sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [float] NULL, "
                            Case "BIT"
                                sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [float] NULL, "
                            Case "TIMESTAMP"
                                sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [datetime2](7) NULL, "
                            Case Else
                                ' sys_id must be NOT NULL because it becomes the primary key on
                                ' the daily path.
                                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) = "sys_id" Then
                                    sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [varchar](" & GetMaxVarchar(FieldName) & ") NOT NULL, "
                                Else
                                    sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [varchar](" & GetMaxVarchar(FieldName) & ") NULL, "
                                End If
                        End Select

                    End If
                End If
            Next
            lstFields.TopIndex = 0


            ' The trailing ", " is trimmed only when no constraint follows. On the daily path it
            ' is kept so the CONSTRAINT clause becomes the next element of the column list.
            If Not DailyPull Then
                sFieldcommand = Microsoft.VisualBasic.Left(sFieldcommand, Len(sFieldcommand) - 2)
                sSQLCommand = "CREATE TABLE [dbo].[sn_bi_main_" & QuoteIdentifierPart(lstTables.Text) & "](" & sFieldcommand & ")"
            Else
                ' The clustered primary key on sys_id is what the merge procedure's ON cr.sys_id =
                ' scr.sys_id join matches against.
                sSQLCommand = "CREATE TABLE [dbo].[sn_bi_main_" & QuoteIdentifierPart(lstTables.Text) & "](" & sFieldcommand & " CONSTRAINT [PK_sn_bi_full_" & QuoteIdentifierPart(lstTables.Text) & "]  PRIMARY KEY CLUSTERED ([sys_id] Asc )WITH " & _
                              "(PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON)  ON [PRIMARY]) ON [PRIMARY]"
            End If

            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateFullTable", True)

        Catch ex As Exception
            AddListItem("CreateFullTable", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates sn_bi_stage_&lt;table&gt; with the same column mapping as the main table, so the
    ''' merge can copy column for column.
    ''' </summary>
    Private Sub CreateStageTable()
        Try
            Dim sSQLCommand As String = "IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[sn_bi_stage_" & EscapeLiteral(QuoteIdentifierPart(lstTables.Text)) & "]') AND type in (N'U'))DROP TABLE [dbo].[sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "]"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            Dim sFieldcommand As String = ""
            Dim FieldName As String
            Dim FieldDataType As String

            For Each dataItem In lstFields.CheckedItems
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldDataType = GetFieldDataType(CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3)))
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then

                        Select Case FieldDataType
                            Case "NUMERIC"
                                sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [float] NULL, "
                            Case "BIT"
                                sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [float] NULL, "
                            Case "TIMESTAMP"
                                sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [datetime2](7) NULL, "
                            Case Else
                                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) = "sys_id" Then
                                    sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [varchar](" & GetMaxVarchar(FieldName) & ") NOT NULL, "
                                Else
                                    sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "] [varchar](" & GetMaxVarchar(FieldName) & ") NULL, "
                                End If
                        End Select

                    End If
                End If
            Next
            lstFields.TopIndex = 0

            If Not DailyPull Then
                sFieldcommand = Microsoft.VisualBasic.Left(sFieldcommand, Len(sFieldcommand) - 2)
                sSQLCommand = "CREATE TABLE [dbo].[sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "](" & sFieldcommand & ")"
            Else
                ' The constraint name differs from the main table's because constraint names must
                ' be unique within a schema.
                sSQLCommand = "CREATE TABLE [dbo].[sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "](" & sFieldcommand & " CONSTRAINT [PK_sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "]  PRIMARY KEY CLUSTERED ([sys_id] Asc )WITH " & _
                              "(PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON)  ON [PRIMARY]) ON [PRIMARY]"
            End If

            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateStageTable", True)

        Catch ex As Exception
            AddListItem("CreateStageTable", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates a procedure that empties the main table and reloads it completely from the full
    ''' view.
    ''' </summary>
    Private Sub CreateFullPullSP()
        Try
            Dim sSQLCommand As String = "IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[usp_sn_bi_full_pull_main_" & EscapeLiteral(QuoteIdentifierPart(lstTables.Text)) & "]') AND type in (N'P', N'PC')) DROP PROCEDURE [dbo].[usp_sn_bi_full_pull_main_" & QuoteIdentifierPart(lstTables.Text) & "]"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            Dim sFieldcommand As String = ""
            Dim FieldName As String

            ' No type lookup is needed here; only the bracketed names are collected, using the
            ' same filter as the view and table.
            For Each dataItem In lstFields.CheckedItems
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then

                        sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "], "
                    End If
                End If
            Next

            sFieldcommand = Microsoft.VisualBasic.Left(sFieldcommand, Len(sFieldcommand) - 2)

            ' One column list serves both the INSERT target and the SELECT. This works only
            ' because the view aliases its casts back to the original field names.
            sSQLCommand = "CREATE PROCEDURE [dbo].[usp_sn_bi_full_pull_main_" & QuoteIdentifierPart(lstTables.Text) & "]" & _
                          " AS BEGIN SET NOCOUNT ON; TRUNCATE TABLE [dbo].[sn_bi_main_" & QuoteIdentifierPart(lstTables.Text) & "]; " & _
                          "INSERT INTO [dbo].[sn_bi_main_" & QuoteIdentifierPart(lstTables.Text) & "] (" & sFieldcommand & ") " & _
                          "SELECT " & sFieldcommand & " FROM [vw_sn_bi_full_" & QuoteIdentifierPart(lstTables.Text) & "]; END"


            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateFullPullSP", True)

        Catch ex As Exception
            AddListItem("CreateFullPullSP", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same shape as CreateFullPullSP, but it reloads the stage table from the stage view, giving
    ''' the merge step a fresh set of recent rows.
    ''' </summary>
    Private Sub CreateStagePullSP()
        Try
            Dim sSQLCommand As String = "IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[usp_sn_bi_daily_pull_stage_" & EscapeLiteral(QuoteIdentifierPart(lstTables.Text)) & "]') AND type in (N'P', N'PC')) DROP PROCEDURE [dbo].[usp_sn_bi_daily_pull_stage_" & QuoteIdentifierPart(lstTables.Text) & "]"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            Dim sFieldcommand As String = ""
            Dim FieldName As String

            For Each dataItem In lstFields.CheckedItems
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then

                        sFieldcommand = sFieldcommand & " [" & QuoteIdentifierPart(FieldName) & "], "
                    End If
                End If
            Next

            sFieldcommand = Microsoft.VisualBasic.Left(sFieldcommand, Len(sFieldcommand) - 2)

            ' TRUNCATE before INSERT means the stage table holds only the latest pull, never rows
            ' from previous runs.
            sSQLCommand = "CREATE PROCEDURE [dbo].[usp_sn_bi_daily_pull_stage_" & QuoteIdentifierPart(lstTables.Text) & "]" & _
                          " AS BEGIN SET NOCOUNT ON; TRUNCATE TABLE [dbo].[sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "]; " & _
                          "INSERT INTO [dbo].[sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "] (" & sFieldcommand & ") " & _
                          "SELECT " & sFieldcommand & " FROM [vw_sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "]; END"


            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateStagePullSP", True)

        Catch ex As Exception
            AddListItem("CreateStagePullSP", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates a procedure that upserts stage rows into the main table, keyed on sys_id.
    ''' </summary>
    Private Sub CreateMergeSP()
        Try
            Dim sSQLCommand As String = "IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[usp_sn_bi_daily_pull_merge_" & EscapeLiteral(QuoteIdentifierPart(lstTables.Text)) & "]') AND type in (N'P', N'PC')) DROP PROCEDURE [dbo].[usp_sn_bi_daily_pull_merge_" & QuoteIdentifierPart(lstTables.Text) & "]"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            Dim sColumnUpdated As String = ""
            Dim sFieldInsertsColumns As String = ""
            Dim sFieldInsertsValues As String = ""
            Dim FieldName As String

            ' First pass: builds the UPDATE SET pairs, assigning each main-table column from the
            ' stage column of the same name.
            For Each dataItem In lstFields.CheckedItems
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then

                        sColumnUpdated = sColumnUpdated & " cr.[" & QuoteIdentifierPart(FieldName) & "] = scr.[" & QuoteIdentifierPart(FieldName) & "], "

                    End If
                End If
            Next

            sColumnUpdated = Microsoft.VisualBasic.Left(sColumnUpdated, Len(sColumnUpdated) - 2)

            ' Second pass: builds the INSERT column list, in the same checked-item order as the
            ' values list below.
            For Each dataItem In lstFields.CheckedItems
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then

                        sFieldInsertsColumns = sFieldInsertsColumns & " [" & QuoteIdentifierPart(FieldName) & "], "
                    End If
                End If
            Next

            sFieldInsertsColumns = Microsoft.VisualBasic.Left(sFieldInsertsColumns, Len(sFieldInsertsColumns) - 2)

            ' Third pass: builds the VALUES list. Its order must match the column list above,
            ' column for column.
            For Each dataItem In lstFields.CheckedItems
                If CType(dataItem, System.Data.DataRowView).Row.ItemArray(3) <> "sys_updated_on" Then
                    FieldName = CStr(CType(dataItem, System.Data.DataRowView).Row.ItemArray(3))
                    If Not FieldName.Contains("notes") AndAlso _
                       Not FieldName.Contains("description") Then

                        sFieldInsertsValues = sFieldInsertsValues & " scr.[" & QuoteIdentifierPart(FieldName) & "], "
                    End If
                End If
            Next

            sFieldInsertsValues = Microsoft.VisualBasic.Left(sFieldInsertsValues, Len(sFieldInsertsValues) - 2)

            ' Matched rows are updated and new sys_id values are inserted. There is no NOT MATCHED
            ' BY SOURCE clause, so rows missing from the stage table stay in the main table
            ' untouched.
            sSQLCommand = "CREATE PROCEDURE [dbo].[usp_sn_bi_daily_pull_merge_" & QuoteIdentifierPart(lstTables.Text) & "]" & _
                           " AS BEGIN SET NOCOUNT ON; MERGE [sn_bi_main_" & QuoteIdentifierPart(lstTables.Text) & "]" & _
                          " cr using [sn_bi_stage_" & QuoteIdentifierPart(lstTables.Text) & "] scr ON cr.sys_id = scr.sys_id" & _
                          " WHEN matched THEN UPDATE SET " & sColumnUpdated & _
                          " WHEN NOT matched BY target THEN INSERT ( " & sFieldInsertsColumns & " ) VALUES ( " & sFieldInsertsValues & "); END"



            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateMergeSP", True)

        Catch ex As Exception
            AddListItem("CreateMergeSP", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Recreates a job that runs the full pull procedure and starts it at once, so the main table
    ''' is loaded as soon as the objects are built.
    ''' </summary>
    Private Sub CreateFullPullJob()
        Try
            ' The name is escaped once because every later use places it inside an N'' literal.
            Dim sJobName As String = EscapeLiteral("jb_sn_bi_" & DatabaseName & "_full_pull_" & lstTables.Text)
            ' Deleting any existing job with this name first lets the build be rerun for the same
            ' table.
            Dim sSQLCommand As String = "IF  EXISTS (SELECT job_id FROM msdb.dbo.sysjobs_view WHERE name = N'" & sJobName & "') EXEC msdb.dbo.sp_delete_job @job_name=N'" & sJobName & "', @delete_unused_schedule=1"
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' The job is created disabled. It still runs below because sp_start_job starts it
            ' directly.
            sSQLCommand = "msdb.dbo.sp_add_job @job_name=N'" & sJobName & "', @enabled=0, @notify_level_eventlog=0, @notify_level_email=0, @notify_level_netsend=0, @notify_level_page=0, @delete_level=0, @description=N'Full pull for table ''" & EscapeLiteral(lstTables.Text) & "''', @category_name=N'[Uncategorized (Local)]', @owner_login_name=N'sa'"
            dbCommand.Connection = dbConnection
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' The step command is itself an N'' literal, so the bracket escape is applied to the
            ' procedure name and then the quote escape to the whole command.
            sSQLCommand = "msdb.dbo.sp_add_jobstep @job_name=N'" & sJobName & "', @step_name=N'Full data pull from table view to " & EscapeLiteral(lstTables.Text) & "', @step_id=1, @cmdexec_success_code=0, @on_success_action=1, @on_success_step_id=0, @on_fail_action=2, @on_fail_step_id=0, @retry_attempts=0, @retry_interval=0, @os_run_priority=0, @subsystem=N'TSQL', @command=N'" & EscapeLiteral("exec [usp_sn_bi_full_pull_main_" & QuoteIdentifierPart(lstTables.Text) & "]") & "', @database_name=N'" & EscapeLiteral(DatabaseName) & "', @flags=0"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' Sets step 1 as the first step the job runs.
            sSQLCommand = "msdb.dbo.sp_update_job @job_name=N'" & sJobName & "', @start_step_id = 1"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' Adds a disabled schedule whose start date is today. The date is formatted as
            ' yyyyMMdd because that is the integer form the procedure takes.
            sSQLCommand = "msdb.dbo.sp_add_jobschedule @job_name=N'" & sJobName & "', @name=N'argDRGw', @enabled=0, @freq_type=1, @freq_interval=0, @freq_subday_type=0, @freq_subday_interval=0, @freq_relative_interval=0, @freq_recurrence_factor=0, @active_start_date=" & Date.Now.ToString("yyyyMMdd") & ", @active_end_date=99991231, @active_start_time=35913, @active_end_time=235959"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' The job must be targeted at a server before sp_start_job can run it, so this call
            ' has to come before the start.
            sSQLCommand = "msdb.dbo.sp_add_jobserver @job_name=N'" & sJobName & "', @server_name = N'" & EscapeLiteral(ServerName) & "'"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' Starts the job without waiting for it to finish, so a success line in the log means
            ' only that the start request was accepted.
            sSQLCommand = "msdb.dbo.sp_start_job N'" & sJobName & "' ;"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateFullPullJob", True)

        Catch ex As Exception
            AddListItem("CreateFullPullJob", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates an enabled, scheduled two-step job: step 1 refreshes the stage table, and step 2
    ''' merges it into the main table.
    ''' </summary>
    Private Sub CreateStagePullJob()
        Try
            Dim sJobName As String = EscapeLiteral("jb_sn_bi_" & DatabaseName & "_daily_pull_and_merge_" & lstTables.Text)
            Dim sSQLCommand As String = "IF  EXISTS (SELECT job_id FROM msdb.dbo.sysjobs_view WHERE name = N'" & sJobName & "') EXEC msdb.dbo.sp_delete_job @job_name=N'" & sJobName & "', @delete_unused_schedule=1"
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            sSQLCommand = "msdb.dbo.sp_add_job @job_name=N'" & sJobName & "', @enabled=1, @notify_level_eventlog=0, @notify_level_email=0, @notify_level_netsend=0, @notify_level_page=0, @delete_level=0, @description=N'Daily pull and merge for table ''" & EscapeLiteral(lstTables.Text) & "''', @category_name=N'[Uncategorized (Local)]', @owner_login_name=N'sa'"
            dbCommand.CommandText = sSQLCommand
            dbCommand.CommandType = CommandType.Text
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' @on_success_action=3 moves on to the next step, so a successful stage load continues
            ' to the merge. @on_fail_action=2 ends the job as failed, so a failed stage load never
            ' reaches the merge.
            sSQLCommand = "msdb.dbo.sp_add_jobstep @job_name=N'" & sJobName & "', @step_name=N'jb_sn_bi_daily_data_pull_to_table_stage_" & EscapeLiteral(lstTables.Text) & "', @step_id=1, @cmdexec_success_code=0, @on_success_action=3, @on_success_step_id=0, @on_fail_action=2, @on_fail_step_id=0, @retry_attempts=0, @retry_interval=0, @os_run_priority=0, @subsystem=N'TSQL', @command=N'" & EscapeLiteral("EXEC [dbo].[usp_sn_bi_daily_pull_stage_" & QuoteIdentifierPart(lstTables.Text) & "]") & "', @database_name=N'" & EscapeLiteral(DatabaseName) & "', @flags=0"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' Step 2 ends the job on success, completing the chain.
            sSQLCommand = "msdb.dbo.sp_add_jobstep @job_name=N'" & sJobName & "', @step_name=N'jb_sn_bi_daily_data_merge_to_table_main_" & EscapeLiteral(lstTables.Text) & "', @step_id=2, @cmdexec_success_code=0, @on_success_action=1, @on_success_step_id=0, @on_fail_action=2, @on_fail_step_id=0, @retry_attempts=0, @retry_interval=0, @os_run_priority=0, @subsystem=N'TSQL', @command=N'" & EscapeLiteral("EXEC [dbo].[usp_sn_bi_daily_pull_merge_" & QuoteIdentifierPart(lstTables.Text) & "]") & "', @database_name=N'" & EscapeLiteral(DatabaseName) & "', @flags=0"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            sSQLCommand = "msdb.dbo.sp_update_job @job_name=N'" & sJobName & "', @start_step_id = 1"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            ' freq_type=4 with freq_interval=1 runs every day. The start time comes from
            ' GetMaxStartTime, so each new daily job is set a few minutes after the latest
            ' existing jb_sn_bi schedule.
            sSQLCommand = "msdb.dbo.sp_add_jobschedule @job_name=N'" & sJobName & "', @name=N'jb_sn_bi_daily_pull_and_merge_" & EscapeLiteral(lstTables.Text) & "', @enabled=1, @freq_type=4, @freq_interval=1, @freq_subday_type=1, @freq_subday_interval=0, @freq_relative_interval=0, @freq_recurrence_factor=0, @active_start_date=" & Date.Now.ToString("yyyyMMdd") & ", @active_end_date=99991231, @active_start_time=" & GetMaxStartTime() & ", @active_end_time=235959"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            sSQLCommand = "msdb.dbo.sp_add_jobserver @job_name=N'" & sJobName & "', @server_name = N'" & EscapeLiteral(ServerName) & "'"
            dbCommand.CommandText = sSQLCommand
            dbConnection.Open()
            dbCommand.ExecuteNonQuery()
            dbConnection.Close()

            AddListItem("CreateStagePullJob", True)
        Catch ex As Exception
            AddListItem("CreateStagePullJob", False)
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up one field's remote type name by table and column, with both names escaped twice for
    ''' the nested literals.
    ''' </summary>
    Private Function GetFieldDataType(ByVal FieldName As String) As String
        Try
            Dim sSQLCommand As String = "select * from openquery(" & LinkedServerName & ",'SELECT TYPE_NAME from OA_COLUMNS WHERE TABLE_NAME = ''" & EscapeLiteral(EscapeLiteral(lstTables.Text)) & "'' AND COLUMN_NAME = ''" & EscapeLiteral(EscapeLiteral(FieldName)) & "''')"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            ' ExecuteScalar returns the first column of the first row. Every caller compares the
            ' result to NUMERIC, BIT or TIMESTAMP.
            Dim sFieldDataType As String = CStr(dbCommand.ExecuteScalar)
            dbConnection.Close()

            Return sFieldDataType

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' "Error" matches none of the type cases, so that field falls through to the varchar
            ' mapping.
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Returns the varchar length to declare for a field: the remote metadata length, or MAX when
    ''' that length is over 500.
    ''' </summary>
    Private Function GetMaxVarchar(ByVal FieldName As String) As String
        Try
            Dim sSQLCommand As String = "select * from openquery(" & LinkedServerName & ",'SELECT MAX(OA_LENGTH) FROM OA_COLUMNS " & _
                                                                                     " WHERE TABLE_NAME = ''" & EscapeLiteral(EscapeLiteral(lstTables.Text)) & "'' AND TYPE_NAME = ''VARCHAR''" & _
                                                                                     " AND COLUMN_NAME = ''" & EscapeLiteral(EscapeLiteral(FieldName)) & "''')"
            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            Dim sMaxVarchar As String = CStr(dbCommand.ExecuteScalar)
            dbConnection.Close()

            ' For example, a reported length of 40 returns "40", while 4000 returns "MAX".
            If Convert.ToInt32(sMaxVarchar) > 500 Then
                sMaxVarchar = "MAX"
            End If

            Return sMaxVarchar

        Catch ex As Exception
            ' Any exception, from the query or from converting its result, gives the widest column
            ' instead of stopping the table build.
            Return "MAX"
        End Try
    End Function

    ''' <summary>
    ''' Returns an HHMMSS start time three minutes after the latest start time among schedules named
    ''' jb_sn_bi%, so each daily job is staggered after the existing ones.
    ''' </summary>
    Private Function GetMaxStartTime() As String
        Try
            Dim StartTime As String

            ' active_start_time is stored as an integer, so a time before 10:00 comes back with
            ' five digits.
            Dim sSQLCommand As String = "select max(active_start_time) from [msdb].[dbo].[sysschedules] where name like 'jb_sn_bi%'"

            Dim dbCommand As New OleDb.OleDbCommand(sSQLCommand)
            dbCommand.CommandType = CommandType.Text
            Dim dbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            dbCommand.Connection = dbConnection
            dbConnection.Open()
            ' No matching schedules gives DBNull, which uses the fixed default below.
            If Not IsDBNull(dbCommand.ExecuteScalar) Then
                StartTime = CStr(dbCommand.ExecuteScalar)
                dbConnection.Close()

                ' Left-pads to six digits so that Mid can split the hours and minutes by position.
                ' For example, 21000 becomes 021000.
                If StartTime.Length = 5 Then
                    StartTime = "0" & StartTime
                End If

                Dim LastHour As String = Mid(StartTime, 1, 2)
                Dim LastMin As String = Mid(StartTime, 3, 2)

                ' Adds three minutes and carries into the hour. For example, 025800 gives minute
                ' 61, which becomes 01, and hour 03, so the result is 030100. 021000 becomes
                ' 021300.
                If CType(LastMin, Integer) + 3 >= 60 Then
                    LastMin = CType(LastMin, Integer) + 3 - 60
                    If LastMin.Length = 1 Then
                        LastMin = "0" & LastMin
                    End If
                    LastHour = CType(LastHour, Integer) + 1
                    If LastHour.Length = 1 Then
                        LastHour = "0" & LastHour
                    End If
                Else
                    LastMin = CType(LastMin, Integer) + 3
                    If LastMin.Length = 1 Then
                        LastMin = "0" & LastMin
                    End If
                End If

                Dim lastSec As String = "00"

                StartTime = LastHour & LastMin & lastSec

            Else
                dbConnection.Close()
                ' The default used when no jb_sn_bi schedule exists yet.
                StartTime = "020300"
            End If

            Return StartTime
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' "Error" is returned in place of a time and is written into the schedule call by
            ' CreateStagePullJob.
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Doubles a closing bracket so a name stays inside its [ ] delimiters. For example, a]b
    ''' becomes a]]b.
    ''' </summary>
    Private Shared Function QuoteIdentifierPart(ByVal Name As String) As String
        Return Name.Replace("]", "]]")
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value stays inside a '...' literal. For example, O'Neil becomes
    ''' O''Neil. Applying it twice covers a literal nested inside another literal.
    ''' </summary>
    Private Shared Function EscapeLiteral(ByVal Value As String) As String
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Appends one log line naming the table, the object step and its outcome, and selects the Done
    ''' or Fail image by key from the list view's images.
    ''' </summary>
    Private Sub AddListItem(ByVal ObjectName As String, ByVal Success As Boolean)
        Try
            Dim iIndex As Integer = 0
            If Success Then
                lvObjectBuild.Items.Add(" " & lstTables.Text & " - " & ObjectName & " - success")
                iIndex = lvObjectBuild.Items.Count - 1
                lvObjectBuild.Items(iIndex).ImageKey = "Done"
            Else
                lvObjectBuild.Items.Add(" " & lstTables.Text & " - " & ObjectName & " - fail")
                iIndex = lvObjectBuild.Items.Count - 1
                lvObjectBuild.Items(iIndex).ImageKey = "Fail"
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the whole application, not just this form.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Opens the next form and closes this one.
    ''' </summary>
    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        PackageBuilder.Show()
        Close()
    End Sub

    ''' <summary>
    ''' Returns to ODBCSelect and closes this form.
    ''' </summary>
    Private Sub btnBack_Click(sender As System.Object, e As System.EventArgs) Handles btnBack.Click
        ODBCSelect.Show()
        Close()
    End Sub

    Private Sub lstFields_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstFields.SelectedIndexChanged

    End Sub
End Class
