Public Class PackageBuilderTests

    ' Create Package saves the template into the chosen folder, connected to the wizard's server and database.
    Public Sub CreatePackageWritesTheConnectionIntoTheChosenFolder()
        UseSample()
        Click(OpenSelectTable().btnNext)
        ' Mono's folder dialog offers only folders below the personal folder.
        FolderToPick = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "lorsadex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(FolderToPick)
        Try
            Click(Forms.PackageBuilder.btnCreate)
            Check(Answered.Count = 2 AndAlso Answered(1) = "Success", "the folder dialog, then success; got " & String.Join(",", Answered))
            Dim package As New Xml.XmlDocument
            package.Load(Path.Combine(FolderToPick, "sn_bi_stage_pull_date_change.dtsx"))
            Check(package.InnerXml.Contains(">Data Source=SQLSERVER01;Initial Catalog=ServiceNowDW;Provider=SQLOLEDB.1;Integrated Security=SSPI;<"), "the connection string; got " & package.InnerXml)
        Finally
            Directory.Delete(FolderToPick, True)
        End Try
    End Sub

End Class
