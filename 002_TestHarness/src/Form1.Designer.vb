<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim ReportDataSource1 As Microsoft.Reporting.WinForms.ReportDataSource = New Microsoft.Reporting.WinForms.ReportDataSource
        Me.rdlDocPrimaryBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataSet1 = New TestHarness.DataSet1
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GetFile = New System.Windows.Forms.OpenFileDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.ReportViewer1 = New Microsoft.Reporting.WinForms.ReportViewer
        Me.ReportViewerInfo = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button0 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button00 = New System.Windows.Forms.Button
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection
        Me.DataSetMany = New TestHarness.DataSetMany
        Me.rdlDocPrimaryBindingSourceDatabase = New System.Windows.Forms.BindingSource(Me.components)
        Me.documenter = New Zenrotec.RS.Extensibility.RDLDocumenter
        CType(Me.rdlDocPrimaryBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSetMany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdlDocPrimaryBindingSourceDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdlDocPrimaryBindingSource
        '
        Me.rdlDocPrimaryBindingSource.AllowNew = True
        Me.rdlDocPrimaryBindingSource.DataMember = "RDLDocPrimary"
        Me.rdlDocPrimaryBindingSource.DataSource = Me.DataSet1
        '
        'DataSet1
        '
        Me.DataSet1.DataSetName = "DataSet1"
        Me.DataSet1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.Info
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Location = New System.Drawing.Point(118, 475)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(496, 50)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.Location = New System.Drawing.Point(14, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(197, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Create RDLDoc XML from an RDL..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GetFile
        '
        Me.GetFile.DefaultExt = "RDL"
        Me.GetFile.FileName = " "
        Me.GetFile.RestoreDirectory = True
        Me.GetFile.SupportMultiDottedExtensions = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Info
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label2.Location = New System.Drawing.Point(219, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(393, 56)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Button2
        '
        Me.Button2.AutoSize = True
        Me.Button2.Location = New System.Drawing.Point(14, 67)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(197, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Report from docRDL.xml..."
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Info
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label3.Location = New System.Drawing.Point(219, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.Label3.Size = New System.Drawing.Size(393, 90)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'ReportViewer1
        '
        Me.ReportViewer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ReportDataSource1.Name = "DataSet1_RDLDocPrimary"
        ReportDataSource1.Value = Me.rdlDocPrimaryBindingSource
        Me.ReportViewer1.LocalReport.DataSources.Add(ReportDataSource1)
        Me.ReportViewer1.LocalReport.EnableExternalImages = True
        Me.ReportViewer1.LocalReport.EnableHyperlinks = True
        Me.ReportViewer1.LocalReport.ReportEmbeddedResource = "TestHarness.Report1.rdlc"
        Me.ReportViewer1.LocalReport.ReportPath = ""
        Me.ReportViewer1.Location = New System.Drawing.Point(7, 250)
        Me.ReportViewer1.Name = "ReportViewer1"
        Me.ReportViewer1.Size = New System.Drawing.Size(607, 220)
        Me.ReportViewer1.TabIndex = 6
        Me.ReportViewer1.Visible = False
        Me.ReportViewer1.ZoomPercent = 75
        '
        'ReportViewerInfo
        '
        Me.ReportViewerInfo.BackColor = System.Drawing.SystemColors.Info
        Me.ReportViewerInfo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ReportViewerInfo.Location = New System.Drawing.Point(12, 250)
        Me.ReportViewerInfo.Name = "ReportViewerInfo"
        Me.ReportViewerInfo.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.ReportViewerInfo.Size = New System.Drawing.Size(600, 220)
        Me.ReportViewerInfo.TabIndex = 7
        Me.ReportViewerInfo.Text = "[  A documenting report will show here once you have extracted RDLDoc " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    from an RDL or" & _
            " RDLC or selected an already-available RDLDoc file  ]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ReportViewerInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Info
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label4.Location = New System.Drawing.Point(221, 159)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label4.Size = New System.Drawing.Size(393, 87)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'Button0
        '
        Me.Button0.AutoSize = True
        Me.Button0.Location = New System.Drawing.Point(14, 159)
        Me.Button0.Name = "Button0"
        Me.Button0.Size = New System.Drawing.Size(195, 23)
        Me.Button0.TabIndex = 8
        Me.Button0.Text = "Select RDLDoc transform to use..."
        Me.Button0.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.AutoSize = True
        Me.Button3.Location = New System.Drawing.Point(14, 106)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(197, 23)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Report from database server..."
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button00
        '
        Me.Button00.AutoSize = True
        Me.Button00.Location = New System.Drawing.Point(14, 199)
        Me.Button00.Name = "Button00"
        Me.Button00.Size = New System.Drawing.Size(195, 23)
        Me.Button00.TabIndex = 11
        Me.Button00.Text = "Pick documenting RDLCs'  location..."
        Me.Button00.UseVisualStyleBackColor = True
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = Global.TestHarness.My.MySettings.Default.RDLDocPrimaryDatabase
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'DataSetMany
        '
        Me.DataSetMany.DataSetName = "DataSetMany"
        Me.DataSetMany.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'rdlDocPrimaryBindingSourceDatabase
        '
        Me.rdlDocPrimaryBindingSourceDatabase.AllowNew = True
        Me.rdlDocPrimaryBindingSourceDatabase.DataMember = "RDLDocPrimary"
        Me.rdlDocPrimaryBindingSourceDatabase.DataSource = Me.DataSetMany
        '
        'documenter
        '
        Me.documenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.documenter.BackColor = System.Drawing.SystemColors.Info
        Me.documenter.BackgroundImage = Global.TestHarness.My.Resources.Resources.gearbook
        Me.documenter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.documenter.DesignName = "Doc!"
        Me.documenter.ForeColor = System.Drawing.Color.Black
        Me.documenter.Location = New System.Drawing.Point(31, 482)
        Me.documenter.Name = "documenter"
        Me.documenter.ShowValue = False
        Me.documenter.Size = New System.Drawing.Size(70, 31)
        Me.documenter.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 529)
        Me.Controls.Add(Me.Button00)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button0)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.documenter)
        Me.Controls.Add(Me.ReportViewer1)
        Me.Controls.Add(Me.ReportViewerInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 480)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RDLDoc Test Stuff"
        CType(Me.rdlDocPrimaryBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSetMany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdlDocPrimaryBindingSourceDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents documenter As Zenrotec.RS.Extensibility.RDLDocumenter
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GetFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ReportViewer1 As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents ReportViewerInfo As System.Windows.Forms.Label
    Friend WithEvents rdlDocPrimaryBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DataSet1 As TestHarness.DataSet1
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button0 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents DataSetMany As TestHarness.DataSetMany
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents rdlDocPrimaryBindingSourceDatabase As System.Windows.Forms.BindingSource
    Friend WithEvents Button00 As System.Windows.Forms.Button

End Class
