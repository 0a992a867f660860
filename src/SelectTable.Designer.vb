<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectTable
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectTable))
        Me.lvObjectBuild = New System.Windows.Forms.ListView()
        Me.ResultImage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imlObjectBuild = New System.Windows.Forms.ImageList(Me.components)
        Me.pgObjectBuild = New System.Windows.Forms.ProgressBar()
        Me.btnCreateDataWarehouseObjects = New System.Windows.Forms.Button()
        Me.lstFields = New System.Windows.Forms.CheckedListBox()
        Me.lstTables = New System.Windows.Forms.ListBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblMain = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvObjectBuild
        '
        Me.lvObjectBuild.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvObjectBuild.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ResultImage})
        Me.lvObjectBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvObjectBuild.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvObjectBuild.Location = New System.Drawing.Point(664, 115)
        Me.lvObjectBuild.MultiSelect = False
        Me.lvObjectBuild.Name = "lvObjectBuild"
        Me.lvObjectBuild.Size = New System.Drawing.Size(291, 261)
        Me.lvObjectBuild.SmallImageList = Me.imlObjectBuild
        Me.lvObjectBuild.StateImageList = Me.imlObjectBuild
        Me.lvObjectBuild.TabIndex = 24
        Me.lvObjectBuild.TabStop = False
        Me.lvObjectBuild.UseCompatibleStateImageBehavior = False
        Me.lvObjectBuild.View = System.Windows.Forms.View.Details
        '
        'ResultImage
        '
        Me.ResultImage.Text = "Result"
        Me.ResultImage.Width = 400
        '
        'imlObjectBuild
        '
        Me.imlObjectBuild.ImageStream = CType(resources.GetObject("imlObjectBuild.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlObjectBuild.TransparentColor = System.Drawing.Color.Transparent
        Me.imlObjectBuild.Images.SetKeyName(0, "Fail")
        Me.imlObjectBuild.Images.SetKeyName(1, "Done")
        '
        'pgObjectBuild
        '
        Me.pgObjectBuild.Location = New System.Drawing.Point(664, 387)
        Me.pgObjectBuild.Name = "pgObjectBuild"
        Me.pgObjectBuild.Size = New System.Drawing.Size(286, 24)
        Me.pgObjectBuild.TabIndex = 23
        Me.pgObjectBuild.Visible = False
        '
        'btnCreateDataWarehouseObjects
        '
        Me.btnCreateDataWarehouseObjects.Location = New System.Drawing.Point(724, 417)
        Me.btnCreateDataWarehouseObjects.Name = "btnCreateDataWarehouseObjects"
        Me.btnCreateDataWarehouseObjects.Size = New System.Drawing.Size(174, 23)
        Me.btnCreateDataWarehouseObjects.TabIndex = 3
        Me.btnCreateDataWarehouseObjects.Text = "Create Data Warehouse Objects"
        Me.btnCreateDataWarehouseObjects.UseVisualStyleBackColor = True
        '
        'lstFields
        '
        Me.lstFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstFields.CheckOnClick = True
        Me.lstFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFields.FormattingEnabled = True
        Me.lstFields.Location = New System.Drawing.Point(338, 117)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(320, 324)
        Me.lstFields.TabIndex = 2
        '
        'lstTables
        '
        Me.lstTables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstTables.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.ItemHeight = 15
        Me.lstTables.Location = New System.Drawing.Point(12, 115)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(320, 334)
        Me.lstTables.TabIndex = 1
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(955, 509)
        Me.ShapeContainer1.TabIndex = 25
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = -1
        Me.LineShape1.X2 = 954
        Me.LineShape1.Y1 = 455
        Me.LineShape1.Y2 = 455
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(823, 474)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(102, 23)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "Next>>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.lblMain)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(955, 104)
        Me.Panel1.TabIndex = 27
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.LorsaDex.My.Resources.Resources.data_extracting
        Me.PictureBox1.InitialImage = Global.LorsaDex.My.Resources.Resources.data_extracting
        Me.PictureBox1.Location = New System.Drawing.Point(782, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(173, 105)
        Me.PictureBox1.TabIndex = 27
        Me.PictureBox1.TabStop = False
        '
        'lblMain
        '
        Me.lblMain.AutoSize = True
        Me.lblMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMain.Location = New System.Drawing.Point(12, 38)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(269, 20)
        Me.lblMain.TabIndex = 0
        Me.lblMain.Text = "Create Data Warehouse Objects"
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(715, 474)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(102, 23)
        Me.btnBack.TabIndex = 5
        Me.btnBack.Text = "<<Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(12, 474)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(102, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'SelectTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(955, 509)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.lvObjectBuild)
        Me.Controls.Add(Me.pgObjectBuild)
        Me.Controls.Add(Me.btnCreateDataWarehouseObjects)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.lstTables)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "SelectTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Table and Fields"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvObjectBuild As System.Windows.Forms.ListView
    Friend WithEvents pgObjectBuild As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCreateDataWarehouseObjects As System.Windows.Forms.Button
    Friend WithEvents lstFields As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstTables As System.Windows.Forms.ListBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents ResultImage As System.Windows.Forms.ColumnHeader
    Friend WithEvents imlObjectBuild As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblMain As System.Windows.Forms.Label
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
