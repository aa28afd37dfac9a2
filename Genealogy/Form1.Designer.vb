Imports MindFusion.Diagramming

Partial Class Form1
    Inherits System.Windows.Forms.Form

    ' Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Friend WithEvents dbConn As System.Data.OleDb.OleDbConnection
    Friend WithEvents dbChartAdapter As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbSelectCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbInsertCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbUpdateCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbDeleteCommand2 As System.Data.OleDb.OleDbCommand
    Friend WithEvents chartSet As ChartSet
    Friend WithEvents cmBox As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents dbPersonAdapter As System.Data.OleDb.OleDbDataAdapter
    Friend WithEvents OleDbSelectCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbInsertCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbUpdateCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents OleDbDeleteCommand1 As System.Data.OleDb.OleDbCommand
    Friend WithEvents personSet As PersonDataSet
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents doc As MindFusion.Diagramming.Diagram
    Friend WithEvents view As MindFusion.Diagramming.WinForms.DiagramView
    Friend WithEvents local As MindFusion.Diagramming.Diagram
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents localView As MindFusion.Diagramming.WinForms.DiagramView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.dbConn = New System.Data.OleDb.OleDbConnection()
        Me.dbChartAdapter = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbDeleteCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbInsertCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbSelectCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbUpdateCommand2 = New System.Data.OleDb.OleDbCommand()
        Me.chartSet = New Genealogy.ChartSet()
        Me.cmBox = New System.Windows.Forms.ContextMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.dbPersonAdapter = New System.Data.OleDb.OleDbDataAdapter()
        Me.OleDbDeleteCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbInsertCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbSelectCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.OleDbUpdateCommand1 = New System.Data.OleDb.OleDbCommand()
        Me.personSet = New Genealogy.PersonDataSet()
        Me.doc = New MindFusion.Diagramming.Diagram()
        Me.view = New MindFusion.Diagramming.WinForms.DiagramView()
        Me.local = New MindFusion.Diagramming.Diagram()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.localView = New MindFusion.Diagramming.WinForms.DiagramView()
        CType(Me.chartSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.personSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dbConn
        '
        Me.dbConn.ConnectionString = resources.GetString("dbConn.ConnectionString")
        '
        'dbChartAdapter
        '
        Me.dbChartAdapter.DeleteCommand = Me.OleDbDeleteCommand2
        Me.dbChartAdapter.InsertCommand = Me.OleDbInsertCommand2
        Me.dbChartAdapter.SelectCommand = Me.OleDbSelectCommand2
        Me.dbChartAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "FlowChart", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("FlowChart", "FlowChart")})})
        Me.dbChartAdapter.UpdateCommand = Me.OleDbUpdateCommand2
        '
        'OleDbDeleteCommand2
        '
        Me.OleDbDeleteCommand2.CommandText = "DELETE FROM FlowChart"
        Me.OleDbDeleteCommand2.Connection = Me.dbConn
        '
        'OleDbInsertCommand2
        '
        Me.OleDbInsertCommand2.CommandText = "INSERT INTO FlowChart(FlowChart) VALUES (?)"
        Me.OleDbInsertCommand2.Connection = Me.dbConn
        Me.OleDbInsertCommand2.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("FlowChart", System.Data.OleDb.OleDbType.VarWChar, 50, "FlowChart")})
        '
        'OleDbSelectCommand2
        '
        Me.OleDbSelectCommand2.CommandText = "SELECT FlowChart, ID FROM FlowChart"
        Me.OleDbSelectCommand2.Connection = Me.dbConn
        '
        'OleDbUpdateCommand2
        '
        Me.OleDbUpdateCommand2.CommandText = "UPDATE FlowChart SET FlowChart = ? WHERE (ID = ?) AND (FlowChart = ? OR ? IS NULL" & _
        " AND FlowChart IS NULL)"
        Me.OleDbUpdateCommand2.Connection = Me.dbConn
        Me.OleDbUpdateCommand2.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("FlowChart", System.Data.OleDb.OleDbType.VarWChar, 50, "FlowChart"), New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_FlowChart", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FlowChart", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_FlowChart1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FlowChart", System.Data.DataRowVersion.Original, Nothing)})
        '
        'chartSet
        '
        Me.chartSet.DataSetName = "ChartDataSet"
        Me.chartSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.chartSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'cmBox
        '
        Me.cmBox.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Properties"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Show relatives"
        '
        'dbPersonAdapter
        '
        Me.dbPersonAdapter.DeleteCommand = Me.OleDbDeleteCommand1
        Me.dbPersonAdapter.InsertCommand = Me.OleDbInsertCommand1
        Me.dbPersonAdapter.SelectCommand = Me.OleDbSelectCommand1
        Me.dbPersonAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Person", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("BirthDate", "BirthDate"), New System.Data.Common.DataColumnMapping("Photo", "Photo"), New System.Data.Common.DataColumnMapping("Parent1", "Parent1"), New System.Data.Common.DataColumnMapping("Parent2", "Parent2"), New System.Data.Common.DataColumnMapping("Male", "Male")})})
        Me.dbPersonAdapter.UpdateCommand = Me.OleDbUpdateCommand1
        '
        'OleDbDeleteCommand1
        '
        Me.OleDbDeleteCommand1.CommandText = "DELETE FROM Person WHERE (ID = ?) AND (BirthDate = ? OR ? IS NULL AND BirthDate " & _
        "IS NULL) AND (Male = ?) AND (Name = ? OR ? IS NULL AND Name IS NULL) AND (Photo " & _
        "= ? OR ? IS NULL AND Photo IS NULL)"
        Me.OleDbDeleteCommand1.Connection = Me.dbConn
        Me.OleDbDeleteCommand1.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_BirthDate1", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Male", System.Data.OleDb.OleDbType.[Boolean], 2, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Male", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Name", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Name1", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Photo", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Photo1", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing)})
        '
        'OleDbInsertCommand1
        '
        Me.OleDbInsertCommand1.CommandText = "INSERT INTO Person(BirthDate, Male, Name, Parent1, Parent2, Photo) VALUES (?, ?, " & _
        "?, ?, ?, ?)"
        Me.OleDbInsertCommand1.Connection = Me.dbConn
        Me.OleDbInsertCommand1.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, "BirthDate"), New System.Data.OleDb.OleDbParameter("Male", System.Data.OleDb.OleDbType.[Boolean], 2, "Male"), New System.Data.OleDb.OleDbParameter("Name", System.Data.OleDb.OleDbType.VarWChar, 100, "Name"), New System.Data.OleDb.OleDbParameter("Parent1", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent1", System.Data.DataRowVersion.Current, Nothing), New System.Data.OleDb.OleDbParameter("Parent2", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent2", System.Data.DataRowVersion.Current, Nothing), New System.Data.OleDb.OleDbParameter("Photo", System.Data.OleDb.OleDbType.VarBinary, 0, "Photo")})
        '
        'OleDbSelectCommand1
        '
        Me.OleDbSelectCommand1.CommandText = "SELECT BirthDate, ID, Male, Name, Parent1, Parent2, Photo FROM Person"
        Me.OleDbSelectCommand1.Connection = Me.dbConn
        '
        'OleDbUpdateCommand1
        '
        Me.OleDbUpdateCommand1.CommandText = resources.GetString("OleDbUpdateCommand1.CommandText")
        Me.OleDbUpdateCommand1.Connection = Me.dbConn
        Me.OleDbUpdateCommand1.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, "BirthDate"), New System.Data.OleDb.OleDbParameter("Male", System.Data.OleDb.OleDbType.[Boolean], 2, "Male"), New System.Data.OleDb.OleDbParameter("Name", System.Data.OleDb.OleDbType.VarWChar, 100, "Name"), New System.Data.OleDb.OleDbParameter("Parent1", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent1", System.Data.DataRowVersion.Current, Nothing), New System.Data.OleDb.OleDbParameter("Parent2", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "Parent2", System.Data.DataRowVersion.Current, Nothing), New System.Data.OleDb.OleDbParameter("Photo", System.Data.OleDb.OleDbType.VarBinary, 0, "Photo"), New System.Data.OleDb.OleDbParameter("Original_ID", System.Data.OleDb.OleDbType.[Integer], 0, System.Data.ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_BirthDate", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_BirthDate1", System.Data.OleDb.OleDbType.DBDate, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BirthDate", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Male", System.Data.OleDb.OleDbType.[Boolean], 2, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Male", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Name", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Name1", System.Data.OleDb.OleDbType.VarWChar, 100, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Photo", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("Original_Photo1", System.Data.OleDb.OleDbType.VarBinary, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Photo", System.Data.DataRowVersion.Original, Nothing)})
        '
        'personSet
        '
        Me.personSet.DataSetName = "PersonDataSet"
        Me.personSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.personSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'doc
        '
        Me.doc.AllowLinksRepeat = False
        Me.doc.AllowSelfLoops = False
        Me.doc.AllowSplitLinks = True
        Me.doc.BackBrush = New MindFusion.Drawing.SolidBrush("#FFF5F5F5")
        Me.doc.Font = New System.Drawing.Font("Microsoft Sans Serif", 2.9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.doc.LinkEndsMovable = False
        Me.doc.ShapeHandlesStyle = CType(5, MindFusion.Diagramming.HandlesStyle)
        '
        'view
        '
        Me.view.Diagram = Me.doc
        Me.view.Dock = System.Windows.Forms.DockStyle.Left
        Me.view.Location = New System.Drawing.Point(0, 0)
        Me.view.Name = "view"
        Me.view.Size = New System.Drawing.Size(413, 550)
        Me.view.TabIndex = 0
        Me.view.Text = "DiagramView1"
        '
        'local
        '
        Me.local.AllowLinksRepeat = False
        Me.local.AllowSelfLoops = False
        Me.local.AllowSplitLinks = True
        Me.local.BackBrush = New MindFusion.Drawing.SolidBrush("#FFFFF5EE")
        Me.local.Font = New System.Drawing.Font("Microsoft Sans Serif", 2.9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.local.LinkEndsMovable = False
        Me.local.SelectAfterCreate = False
        Me.local.ShapeHandlesStyle = CType(5, MindFusion.Diagramming.HandlesStyle)
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(413, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 550)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'localView
        '
        Me.localView.Diagram = Me.local
        Me.localView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.localView.Location = New System.Drawing.Point(416, 0)
        Me.localView.Name = "localView"
        Me.localView.Size = New System.Drawing.Size(264, 550)
        Me.localView.TabIndex = 3
        Me.localView.Text = "DiagramView1"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(680, 550)
        Me.Controls.Add(Me.localView)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.view)
        Me.Name = "Form1"
        Me.Text = "Genealogy Sample"
        CType(Me.chartSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.personSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
