Imports LorsaDex.CommonClass

''' <summary>
''' Each test calls UseSample first, so it works on its own copy of the sample data, and the
''' runner's CloseAll closes its forms afterwards.
''' </summary>
Public Class DataWarehouseTests

    ' ODBCSelect's Next tests the linked server: an unknown one shows the error and stays, a known one opens SelectTable.
    Public Sub OdbcNextTestsTheLinkedServer()
        UseSample()
        Dim odbc As LorsaDex.ODBCSelect = OpenOdbcStep()
        odbc.txtLinkedServerName.Text = "NOSUCHSERVER"
        Click(odbc.btnNext)
        ' Answered holds the captions of the modal dialogs the watcher closed, so exactly one
        ' error dialog is expected, with ODBCSelect still the only open form.
        Check(Answered.SequenceEqual({"Linked Server Test"}) AndAlso OpenFormNames() = "ODBCSelect", "the linked server error, on ODBCSelect")
        odbc.txtLinkedServerName.Text = "SERVICENOW"
        Click(odbc.btnNext)
        ' The count stays at 1 because the second Next raised no dialog, and ODBCSelect closed
        ' itself.
        Check(OpenFormNames() = "SelectTable" AndAlso Answered.Count = 1, "SelectTable in place of ODBCSelect; got " & OpenFormNames())
    End Sub

    Public Sub SelectTableListsTheLinkedServersTables()
        UseSample()
        Dim tables As ListBox = OpenSelectTable().lstTables
        ' ListTables keeps the catalog's row order and the first row for each TABLE_NAME, so this
        ' order is the one in which tables first appear in the sample's catalog file.
        Check(ItemNames(tables.Items) = "incident,problem,u_rate_card,u_legacy_asset", "the sample's tables; got " & ItemNames(tables.Items))
    End Sub

    ' A table lists its fields with the merge keys checked; one that lacks either key is pulled in full.
    Public Sub ChoosingATableChecksItsMergeFields()
        UseSample()
        Dim form As LorsaDex.SelectTable = OpenSelectTable()
        Choose(form, "incident")
        Check(ItemNames(form.lstFields.Items) = "sys_id,number,priority,active,opened_at,short_description,work_notes,sys_updated_on", "incident's fields")
        ' Selecting incident should raise no dialog. It should leave both sys_id and
        ' sys_updated_on checked.
        Check(ItemNames(form.lstFields.CheckedItems) = "sys_id,sys_updated_on" AndAlso DailyPull AndAlso Answered.Count = 0, "the merge keys checked for a daily pull")
        Choose(form, "u_rate_card")
        Check(Not DailyPull AndAlso Answered.SequenceEqual({"Missing Merge Field"}), "a full pull without sys_updated_on")
        Choose(form, "u_legacy_asset")
        ' A count of 2 means the table without sys_id raised a second dialog of its own.
        Check(Not DailyPull AndAlso Answered.Count = 2, "a full pull without sys_id")
    End Sub

    ' Create builds the four objects of a full pull, then the nine of a daily pull; the stand-in keeps each one.
    Public Sub CreateBuildsTheDataWarehouseObjects()
        Dim data As String = UseSample()
        Dim form As LorsaDex.SelectTable = OpenSelectTable()
        Choose(form, "u_rate_card")
        Click(form.btnCreateDataWarehouseObjects)
        Choose(form, "incident")
        Click(form.btnCreateDataWarehouseObjects)
        Dim results As List(Of String) = form.lvObjectBuild.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text).ToList()
        ' 13 = 4 results for u_rate_card's full pull plus 9 for incident's daily pull.
        Check(results.Count = 13 AndAlso results.All(Function(text) text.EndsWith(" - success")), "13 objects built; got " & String.Join(";", results))
        ' The only dialog is the one from choosing u_rate_card, so the two builds raised none.
        Check(Answered.SequenceEqual({"Missing Merge Field"}), "no error shown; got " & String.Join(",", Answered))
        Dim kept = Function(folder As String) String.Join(",", Directory.GetFiles(Path.Combine(data, "SQLSERVER01", folder), "*.sql").Select(AddressOf Path.GetFileNameWithoutExtension).OrderBy(Function(name) name, StringComparer.Ordinal))
        ' Ten database objects here plus the three jobs checked below make the 13 results. Names
        ' are sorted ordinally so the expected list does not depend on file system order.
        Check(kept("ServiceNowDW") = "sn_bi_main_incident,sn_bi_main_u_rate_card,sn_bi_stage_incident,usp_sn_bi_daily_pull_merge_incident,usp_sn_bi_daily_pull_stage_incident,usp_sn_bi_full_pull_main_incident,usp_sn_bi_full_pull_main_u_rate_card,vw_sn_bi_full_incident,vw_sn_bi_full_u_rate_card,vw_sn_bi_stage_incident", "the views, tables and procedures; got " & kept("ServiceNowDW"))
        ' The filter sits inside the OPENQUERY text in ODBC escape syntax, so the last day's
        ' changes are selected on the linked server.
        Check(File.ReadAllText(Path.Combine(data, "SQLSERVER01", "ServiceNowDW", "vw_sn_bi_stage_incident.sql")).EndsWith(" where sys_updated_on >= {fn TIMESTAMPADD(SQL_TSI_DAY, -1, {fn CURDATE()})}')"), "the stage view pulls the changes since yesterday")
        Check(kept("msdb") = "jb_sn_bi_ServiceNowDW_daily_pull_and_merge_incident,jb_sn_bi_ServiceNowDW_full_pull_incident,jb_sn_bi_ServiceNowDW_full_pull_u_rate_card", "the jobs; got " & kept("msdb"))
    End Sub

    ' Each daily job starts three minutes after the latest daily schedule kept, into the next hour if need be.
    Public Sub DailyJobsAreScheduledThreeMinutesApart()
        Dim msdb As String = Path.Combine(UseSample(), "SQLSERVER01", "msdb")
        Dim form As LorsaDex.SelectTable = OpenSelectTable()
        ' Reads the first @active_start_time in the job's kept file, as HHMMSS digits.
        Dim startTime = Function(table As String) Text.RegularExpressions.Regex.Match(File.ReadAllText(Path.Combine(msdb, "jb_sn_bi_ServiceNowDW_daily_pull_and_merge_" & table & ".sql")), "@active_start_time=(\d+)").Groups(1).Value
        Choose(form, "incident")
        Click(form.btnCreateDataWarehouseObjects)
        Choose(form, "problem")
        Click(form.btnCreateDataWarehouseObjects)
        ' The second daily job starts three minutes after the first: 020300, then 020600.
        Check(startTime("incident") = "020300" AndAlso startTime("problem") = "020600", "02:03 then 02:06; got " & startTime("incident") & ", " & startTime("problem"))
        ' A schedule at 25800, which is 02:58:00 without its leading zero, is later than 02:06.
        ' The next start must therefore cross the hour.
        File.WriteAllText(Path.Combine(msdb, "jb_other.sql"), "msdb.dbo.sp_add_jobschedule @job_name=N'jb_other', @name=N'jb_sn_bi_other', @active_start_time=25800, @active_end_time=235959")
        Choose(form, "incident")
        Click(form.btnCreateDataWarehouseObjects)
        ' 02:58 plus three minutes gives 030100, not 026100.
        Check(startTime("incident") = "030100", "03:01 after 02:58; got " & startTime("incident"))
    End Sub

End Class
