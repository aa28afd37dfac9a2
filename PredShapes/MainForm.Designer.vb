Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents _menu As System.Windows.Forms.MainMenu
    Friend WithEvents doc As MindFusion.Diagramming.Diagram
    Friend WithEvents view As MindFusion.Diagramming.WinForms.DiagramView

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
		Me._menu = New System.Windows.Forms.MainMenu
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.doc = New MindFusion.Diagramming.Diagram
		Me.view = New MindFusion.Diagramming.WinForms.DiagramView
		Me.SuspendLayout()
		'
		'_menu
		'
		Me._menu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.Text = "&Print"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 1
		Me.MenuItem2.Text = "E&xit"
		'
		'doc
		'
		Me.doc.BackgroundImageAlign = MindFusion.Drawing.ImageAlign.TopLeft
		Me.doc.Bounds = CType(resources.GetObject("doc.Bounds"), System.Drawing.RectangleF)
		Me.doc.ContainerMargin = 10
		Me.doc.ContainerMinimumSize = CType(resources.GetObject("doc.ContainerMinimumSize"), System.Drawing.SizeF)
		Me.doc.Font = New System.Drawing.Font("Microsoft Sans Serif", 2.9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
		Me.doc.Interaction = Nothing
		'
		'view
		'
		Me.view.Behavior = MindFusion.Diagramming.Behavior.LinkShapes
		Me.view.Diagram = Me.doc
		Me.view.Dock = System.Windows.Forms.DockStyle.Fill
		Me.view.InplaceEditFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.view.Location = New System.Drawing.Point(0, 0)
		Me.view.Name = "view"
		Me.view.PrintOptions.RenderTarget = MindFusion.Diagramming.RenderTarget.Printer
		Me.view.PrintOptions.TargetView = Nothing
		Me.view.Size = New System.Drawing.Size(704, 534)
		Me.view.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
		Me.view.TabIndex = 0
		Me.view.Text = "DiagramView1"
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(704, 534)
		Me.Controls.Add(Me.view)
		Me.Menu = Me._menu
		Me.Name = "MainForm"
		Me.Text = "Predefined shapes"
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
