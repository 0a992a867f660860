Public Class PackageBuilderTests

    ' Create Package saves the template into the chosen folder, connected to the wizard's server and database;
    ' without the template it shows the error and the wizard stays open.
    Public Sub CreatePackageWritesTheConnectionIntoTheChosenFolder()
        UseSample()
        Click(OpenSelectTable().btnNext)
        ' Mono's folder dialog offers only folders below the personal folder.
        FolderToPick = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "lorsadex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(FolderToPick)
        Dim template As String = Path.Combine(Application.StartupPath, "sn_bi_stage_pull_date_change.dtsx")
        Try
            Click(Forms.PackageBuilder.btnCreate)
            Check(Answered.Count = 2 AndAlso Answered(1) = "Success", "the folder dialog, then success; got " & String.Join(",", Answered))
            Dim package As New Xml.XmlDocument
            package.Load(Path.Combine(FolderToPick, "sn_bi_stage_pull_date_change.dtsx"))
            Check(package.InnerXml.Contains(">Data Source=SQLSERVER01;Initial Catalog=ServiceNowDW;Provider=SQLOLEDB.1;Integrated Security=SSPI;<"), "the connection string; got " & package.InnerXml)
            File.Move(template, template & ".away")
            Click(Forms.PackageBuilder.btnCreate)
            Check(Answered.Count = 4 AndAlso Answered(3) = "Error" AndAlso OpenFormNames() = "PackageBuilder", "the folder dialog, then the error; got " & String.Join(",", Answered))
        Finally
            If File.Exists(template & ".away") Then File.Move(template & ".away", template)
            Directory.Delete(FolderToPick, True)
        End Try
    End Sub

End Class
