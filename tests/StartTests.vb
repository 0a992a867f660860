''' <summary>
''' These tests check the wizard's start-up and each form's resources by running the real program
''' entry and showing its forms. Application.Run blocks until its message loop ends, so the first
''' test drives the wizard from a Timer. Each tick records the open forms and then pushes the wizard
''' one step. The second test shows the four forms in turn and checks each one's icon and header
''' picture, plus SelectTable's image list.
''' </summary>
Public Class StartTests

    ' The program opens at ServerSelect and lives on while each step closes itself for the next.
    Public Sub ProgramStartsAtServerSelectAndOutlivesEachStep()
        UseSample()
        Dim steps As New List(Of String)
        Dim ticks As New Timer With {.Interval = 100}
        AddHandler ticks.Tick,
            Sub()
                steps.Add(OpenFormNames())
                Select Case steps.Count
                    Case 1
                        Forms.ServerSelect.txtServerName.Text = "SQLSERVER01"
                        Forms.ServerSelect.btnNext.PerformClick()
                    Case 2
                        Forms.ODBCSelect.btnBack.PerformClick()
                    Case 3
                        Forms.ServerSelect.Close()
                    Case Else
                        ' Still running with no form open.
                        ticks.Stop()
                        ' Ending the message loop lets Application.Run return so that the Check
                        ' below can run.
                        Application.ExitThread()
                End Select
            End Sub
        ticks.Start()
        LorsaDex.My.MyProject.Application.Run(New String() {})
        ticks.Stop()
        Check(steps.SequenceEqual({"ServerSelect", "ODBCSelect", "ServerSelect"}), "ServerSelect, ODBCSelect, ServerSelect; got " & String.Join(" | ", steps))
    End Sub

    ' Each form opens with its own icon and header picture, and SelectTable with its result images.
    Public Sub EachFormOpensWithItsResources()
        UseSample()
        ' These are set directly, as the earlier steps would have set them, because the later
        ' forms are shown here without going through those steps.
        LorsaDex.CommonClass.ConnectionString = "Data Source=SQLSERVER01;Initial Catalog=ServiceNowDW"
        LorsaDex.CommonClass.LinkedServerName = "SERVICENOW"
        ' A new Form carries the default icon, so any form still showing it fails the check.
        Dim defaultIcon As Icon = New Form().Icon
        For Each form As Form In {Forms.ServerSelect, Forms.ODBCSelect, Forms.SelectTable, Forms.PackageBuilder}
            form.Show()
            Pump()
            Check(form.Icon IsNot defaultIcon, form.Name & " shows its own icon")
            Check(CType(form.Controls.Find("PictureBox1", True)(0), PictureBox).Image.Size = New Size(173, 105), form.Name & " shows data_extracting")
        Next
        Check(Forms.SelectTable.imlObjectBuild.Images.Keys.Cast(Of String)().SequenceEqual({"Fail", "Done"}), "the Fail and Done images")
        Check(Answered.Count = 0, "no error shown; got " & String.Join(",", Answered))
    End Sub

End Class
