Public Class ODBCSelect

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Ends the whole wizard, not just this step.
        Application.Exit()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        'Go to select server form
        ServerSelect.Show()
        Me.Close()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        'Display the database selection form
        Dim strSQL As String
        Dim LinkedServerTest As OleDb.OleDbCommand
        Dim SQLConnection As OleDb.OleDbConnection = Nothing

        'Assign any text box values to common class variables
        LinkedServerName = txtLinkedServerName.Text
        UserName = txtUserName.Text
        UserPassword = txtUserPassword.Text
        ODBCName = txtODBCName.Text

        'Test the linked server connection 
        strSQL = "EXEC sp_testlinkedserver ?"

        Try
            LinkedServerTest = New OleDb.OleDbCommand(strSQL)
            LinkedServerTest.CommandType = CommandType.Text
            ' OleDb binds parameters by position to the "?" placeholder, so the name "@servername"
            ' is ignored and only order matters.
            LinkedServerTest.Parameters.AddWithValue("@servername", LinkedServerName)

            SQLConnection = New OleDb.OleDbConnection(ConnectionString)
            LinkedServerTest.Connection = SQLConnection

            'Open the connection
            SQLConnection.Open()
            ' sp_testlinkedserver returns nothing useful, so no result is read; a failed linked
            ' server raises an error that lands in the Catch.
            LinkedServerTest.ExecuteNonQuery()

            'Close the connection 
            SQLConnection.Close()

            ' The next step is shown before this form closes.
            SelectTable.Show()
            Me.Close()


        Catch ex As Exception
            'Display any error messages
            'Display just generic message for linked server connection error
            If InStr(ex.ToString, "for linked server") > 0 Then
                MessageBox.Show("Linked server connection error" + vbCrLf + vbCrLf + "Please test your Linked Server connection on SQL Server", "Linked Server Test", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.ToString, "Linked Server Test", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            If SQLConnection IsNot Nothing Then SQLConnection.Close()
        End Try
    End Sub


End Class
