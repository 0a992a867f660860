Imports System.Xml

''' <summary>
''' Wizard step that copies a bundled SSIS package template into a chosen folder, pointing its
''' connection string at CommonClass's server and database; other buttons exit or go back.
''' </summary>
Public Class PackageBuilder

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click

        Dim packageFolder As String = ""
        ' Uses Windows authentication, so the package connects as whoever runs it.
        Dim strConnection As String = "Data Source=" + CommonClass.ServerName + ";Initial Catalog=" + CommonClass.DatabaseName + ";Provider=SQLOLEDB.1;Integrated Security=SSPI;"

        Dim FBD As New FolderBrowserDialog
        FBD.Description = "Select the folder to save the SSIS package"
        FBD.RootFolder = Environment.SpecialFolder.Personal
        Dim result As DialogResult = FBD.ShowDialog()
        ' Any result other than OK, such as Cancel, leaves without reading or writing anything.
        If (result = Windows.Forms.DialogResult.OK) Then
            packageFolder = FBD.SelectedPath

            ' The template is read from the application's folder and saved under the same name
            ' elsewhere, so the source is never changed.
            Dim pathToPackage As String = Application.StartupPath + "\sn_bi_stage_pull_date_change.dtsx"
            Dim writerXML As New XmlDocument
            ' Stops Load from fetching external DTDs or entities referenced by the template.
            writerXML.XmlResolver = Nothing

            Try
                writerXML.Load(pathToPackage)
                Dim xmlnsManager = New XmlNamespaceManager(writerXML.NameTable)

                ' The prefix must be bound before SelectNodes, since every step of the path uses
                ' DTS:.
                xmlnsManager.AddNamespace("DTS", "www.microsoft.com/SqlServer/Dts")
                ' Takes only the second Property under each inner connection manager; only those
                ' whose last child holds "Data Source" are rewritten.
                Dim strConnectionManagerPath As String = "/DTS:Executable/DTS:ConnectionManager/DTS:ObjectData/DTS:ConnectionManager/DTS:Property[2]"
                Dim nodeList As XmlNodeList = writerXML.SelectNodes(strConnectionManagerPath, xmlnsManager)

                For Each node As XmlNode In nodeList
                    ' A matched Property with no child would throw here; like load or save
                    ' failures, that goes to the Catch and shows an error instead of saving.
                    If node.LastChild.InnerText.Contains("Data Source") Then
                        node.LastChild.InnerText = strConnection
                    End If
                Next
                ' Checked after the loop, so no match aborts before saving; matches without "Data
                ' Source" still save the template unchanged.
                If nodeList.Count = 0 Then Throw New XmlException("The template has no connection manager for the package's connection.")
                ' Save replaces any same-named file already in the chosen folder.
                writerXML.Save(packageFolder + "\sn_bi_stage_pull_date_change.dtsx")
                MessageBox.Show("The package has now been created", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Finish and Cancel both end the whole application.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Application.Exit()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Returns to the SelectTable step before closing this form.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        SelectTable.Show()
        Me.Close()
    End Sub
End Class
