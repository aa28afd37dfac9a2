Imports MindFusion.Diagramming

Public Class MainForm

	<STAThread()> _
	Public Shared Sub Main()
		Application.Run(My.Forms.MainForm)
	End Sub

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		'Don't select shapes after creating them.
		Me.doc.SelectAfterCreate = False

		'Change the back color of the diagram
		Me.doc.BackBrush = New MindFusion.Drawing.SolidBrush(Color.Azure)

		'Change the default shape brush that is used when adding a 
		'shape to the documnet to a linear gradient brush.
		Me.doc.ShapeBrush = New MindFusion.Drawing.LinearGradientBrush(Color.FromArgb(100, Color.White), Color.FromArgb(255, 0, 128, 192), 45)

		'Change the default shadow color
		Me.doc.ShadowColor = Color.LightGray

		'Change the default font. We use device-independent font family
		'here to support vector printing.
		Me.doc.Font = New Font("Tahoma", 2.5F, GraphicsUnit.World)

		Dim item As MindFusion.Diagramming.ShapeNode
		Dim label As MindFusion.Diagramming.ShapeNode
		Dim cx As Integer = 0
		Dim w As Integer = 17
		Dim h As Integer = 19
		Dim n As Integer = 8
		For Each sh As MindFusion.Diagramming.Shape In MindFusion.Diagramming.Shape.Shapes
			' Cells are 22 units wide (w+5) and 34 tall (h+15), eight per row; e.g. cx=9 lands in
			' column 1, row 1, at (26, 38).
			item = Me.doc.Factory.CreateShapeNode((cx Mod n) * (w + 5) + 4, (cx \ n) * (h + 15) + 4, w, h)
			item.Shape = sh
			item.Pen.Color = Color.Black

			' The caption is 4 units wider and starts 2 units further left, so it is centred under
			' the node; its 8-unit height fits in the 15-unit gap.
			label = Me.doc.Factory.CreateShapeNode((cx Mod n) * (w + 5) + 2, (cx \ n) * (h + 15) + h + 4, w + 4, 8)
			label.Text = sh.Id
			label.Locked = True
			label.Transparent = True
			label.Shape = MindFusion.Diagramming.Shape.FromId("Rectangle")
			' The caption moves along with its shape node.
			label.AttachTo(item, AttachToNode.BottomCenter)

			cx += 1
		Next

		' A 4-unit margin matches the offset of the first cell.
		Me.doc.ResizeToFitItems(4, True)
	End Sub

	Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem2.Click
		Me.Close()
	End Sub

	Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem1.Click
		Me.view.PrintOptions.DocumentName = "FlowChart.NET predefined shapes"
		Me.view.PrintOptions.EnableBackground = False
		Me.view.PrintOptions.EnableInterior = False
		Me.view.PrintOptions.EnableShadows = False
		Me.view.PrintOptions.ScaleToPage()
		Me.view.PrintPreviewEx()
	End Sub
End Class
