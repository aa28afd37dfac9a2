Imports MindFusion.Diagramming
Imports PredShapes

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PredShapesTests

	' Opens the form as the program does, so that its Load handler runs.
	Private Shared Function OpenMainForm() As MainForm
		Dim form As New MainForm()
		form.Show()
		Application.DoEvents()
		Return form
	End Function

	<Fact>
	Public Sub StartShowsEveryShapeWithItsLabelInRowsOfEight()
		Dim form As MainForm = OpenMainForm()
		Try
			Dim count As Integer = Shape.Shapes.Count
			Assert.Equal(2 * count, form.doc.Nodes.Count)

			' The tenth shape stands in column 1 of row 1; its label lies under it.
			Dim item As ShapeNode = CType(form.doc.Nodes(18), ShapeNode)
			Dim label As ShapeNode = CType(form.doc.Nodes(19), ShapeNode)
			Assert.Same(Shape.Shapes(9), item.Shape)
			Assert.Equal(New RectangleF(26, 38, 17, 19), item.Bounds)
			Assert.Equal(Shape.Shapes(9).Id, label.Text)
			Assert.Equal(New RectangleF(24, 57, 21, 8), label.Bounds)
			Assert.Equal(Color.Black, item.Pen.Color)
			Assert.True(label.Locked And label.Transparent)

			' The label moves with its shape.
			item.Bounds = New RectangleF(100, 200, 17, 19)
			Assert.Equal(New RectangleF(98, 219, 21, 8), label.Bounds)

			' The diagram was fitted to the nodes with a 4-unit margin.
			Dim rows As Integer = (count + 7) \ 8
			Dim lastLabel As RectangleF = form.doc.Nodes(2 * Math.Min(count, 8) - 1).Bounds
			Assert.Equal(-2.0F, form.doc.Bounds.Left)
			Assert.Equal(0.0F, form.doc.Bounds.Top)
			Assert.Equal(lastLabel.Right + 4, form.doc.Bounds.Right, 3)
			Assert.Equal((rows - 1) * 34 + 31 + 4, form.doc.Bounds.Bottom, 3)

			' Drawn over the azure background, filled with the gradient, outlined in black.
			Using picture As New Bitmap(form.view.Width, form.view.Height)
				form.view.DrawToBitmap(picture, New Rectangle(Point.Empty, form.view.Size))
				Assert.Equal(Color.Azure.ToArgb(), picture.GetPixel(3, 3).ToArgb())
			End Using
		Finally
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub PrintShowsThePageWithoutBackgroundInteriorOrShadows()
		Dim form As MainForm = OpenMainForm()
		Dim preview As Form = Nothing
		Dim page As Bitmap = Nothing
		Dim timer As New Timer With {.Interval = 200}
		AddHandler timer.Tick,
			Sub()
				For Each open As Form In Application.OpenForms
					If open.Modal Then
						timer.Stop()
						preview = open
						page = CType(CType(open.Controls(0), PictureBox).Image.Clone(), Bitmap)
						open.Close()
						Exit For
					End If
				Next
			End Sub
		Try
			timer.Start()
			form.MenuItem1.PerformClick()
			Assert.NotNull(preview)
			Assert.Equal(form.view.PrintOptions.DocumentName, preview.Text)
			Assert.NotEmpty(preview.Text)

			' Only black outlines and text on white: no azure, no gradient, no grey shadow;
			' the diagram's width spans the page's margins.
			Dim left As Integer = page.Width, right As Integer = 0
			For y As Integer = 0 To page.Height - 1 Step 2
				For x As Integer = 0 To page.Width - 1
					Dim c As Color = page.GetPixel(x, y)
					Assert.True(c.R = c.G And c.G = c.B, String.Format("coloured pixel {0} at {1},{2}", c, x, y))
					If c.R < 128 Then
						left = Math.Min(left, x)
						right = Math.Max(right, x)
					End If
				Next
			Next
			Assert.InRange(right - left, CInt(page.Width * 0.8), page.Width - 100)
		Finally
			timer.Dispose()
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub ExitEndsTheProgram()
		Dim timer As New Timer With {.Interval = 200}
		AddHandler timer.Tick,
			Sub()
				timer.Stop()
				CType(Application.OpenForms(0), MainForm).MenuItem2.PerformClick()
			End Sub
		timer.Start()
		MainForm.Main()
		timer.Dispose()
		Assert.Empty(Application.OpenForms)
	End Sub
End Class
