Public Class ServerSelect

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Ends the whole wizard, not just this step.
        Application.Exit()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        'Assign the text box values to common class variables
        ServerName = txtServerName.Text
        DatabaseName = txtDatabaseName.Text
        ConnectionString = "Data Source=" + ServerName + ";Initial Catalog=" + DatabaseName + ";Provider=SQLOLEDB.1;Integrated Security=SSPI;"

        'Display the ODBC connection form
        ODBCSelect.Show()
        Me.Close()
    End Sub

End Class
