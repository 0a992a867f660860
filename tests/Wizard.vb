' Drives the wizard's forms as a person would, on sample data, and answers the dialogs that they open.
Module Wizard
    Friend ReadOnly Property Forms As LorsaDex.My.MyProject.MyForms
        Get
            Return LorsaDex.My.MyProject.Forms
        End Get
    End Property

    ' Captions of the dialogs answered since the last UseSample, in order.
    Friend ReadOnly Answered As New List(Of String)
    ' The folder that a folder dialog is answered with.
    Friend FolderToPick As String
    Private WithEvents Watcher As New Timer With {.Interval = 50}
    Private sampleCopy As String

    ' Points the SQL Server stand-in at a fresh copy of the sample in stubs/.
    Function UseSample() As String
        Dim data As String = Path.Combine(Path.GetTempPath(), "lorsadex-" & Guid.NewGuid().ToString("N"))
        FileIO.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/sample"), data)
        Environment.SetEnvironmentVariable("LORSADEX_SQL_DATA", data)
        sampleCopy = data
        Answered.Clear()
        Watcher.Start()
        Return data
    End Function

    Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
    End Sub

    Sub Click(ByVal button As Button)
        button.PerformClick()
        Pump()
    End Sub

    Function OpenFormNames() As String
        Return String.Join(",", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Name))
    End Function

    Function ItemNames(ByVal items As IEnumerable) As String
        Return String.Join(",", items.Cast(Of Data.DataRowView)().Select(Function(row) row(If(row.Row.Table.Columns.Contains("COLUMN_NAME"), "COLUMN_NAME", "TABLE_NAME"))))
    End Function

    Sub Choose(ByVal form As LorsaDex.SelectTable, ByVal table As String)
        form.lstTables.SelectedIndex = form.lstTables.FindStringExact(table)
        Pump()
    End Sub

    ' Enters the sample server and database on the first step and goes on to the ODBC step.
    Function OpenOdbcStep() As LorsaDex.ODBCSelect
        Forms.ServerSelect.Show()
        Forms.ServerSelect.txtServerName.Text = "SQLSERVER01"
        Forms.ServerSelect.txtDatabaseName.Text = "ServiceNowDW"
        Click(Forms.ServerSelect.btnNext)
        Return Forms.ODBCSelect
    End Function

    Function OpenSelectTable() As LorsaDex.SelectTable
        OpenOdbcStep().txtLinkedServerName.Text = "SERVICENOW"
        Click(Forms.ODBCSelect.btnNext)
        Return Forms.SelectTable
    End Function

    Sub CloseAll()
        Watcher.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        Pump()
        If sampleCopy IsNot Nothing Then Directory.Delete(sampleCopy, True)
        sampleCopy = Nothing
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            Answered.Add(form.Text)
            Dim tree As TreeView = Descendants(form).OfType(Of TreeView)().FirstOrDefault()
            If tree Is Nothing Then
                form.Close()
            Else
                ' A folder dialog: select the folder in its tree, then press OK.
                tree.GetType().GetProperty("SelectedPath").SetValue(tree, FolderToPick)
                Descendants(form).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
            End If
        Next
    End Sub

    Private Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function
End Module
