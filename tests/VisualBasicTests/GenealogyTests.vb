Imports System.Reflection
Imports Genealogy
Imports MindFusion.Diagramming

' Each test starts the main form on a database of its own, made in a new temporary folder.
Public Class GenealogyTests

	Private Shared Function StartInNewFolder() As Form1
		Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SamplesTests", Guid.NewGuid().ToString("N"))
		IO.Directory.CreateDirectory(folder)
		AppDomain.CurrentDomain.SetData("DataDirectory", folder)
		Return Start()
	End Function

	' Starts the form on the database of the current DataDirectory, so that its Load handler runs.
	Private Shared Function Start() As Form1
		Dim form As New Form1()
		form.Show()
		Application.DoEvents()
		Return form
	End Function

	' The Person rows as the database holds them now.
	Private Shared Function StoredPersons(ByVal form As Form1) As PersonDataSet
		Dim stored As New PersonDataSet()
		form.dbPersonAdapter.Fill(stored)
		Return stored
	End Function

	Private Shared Sub CallProtected(ByVal control As Control, ByVal name As String, ByVal args As EventArgs)
		GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {args})
	End Sub

	' Presses, moves and releases the left button between two points of the view's diagram.
	Private Shared Sub Drag(ByVal view As MindFusion.Diagramming.WinForms.DiagramView, ByVal fromX As Single, ByVal fromY As Single, ByVal toX As Single, ByVal toY As Single)
		Dim a As Point = view.DocToClient(New PointF(fromX, fromY))
		Dim b As Point = view.DocToClient(New PointF(toX, toY))
		CallProtected(view, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, a.X, a.Y, 0))
		CallProtected(view, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, (a.X + b.X) \ 2, (a.Y + b.Y) \ 2, 0))
		CallProtected(view, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, b.X, b.Y, 0))
		CallProtected(view, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, b.X, b.Y, 0))
	End Sub

	' Clicks a point of the view's diagram with the button.
	Private Shared Sub Click(ByVal view As MindFusion.Diagramming.WinForms.DiagramView, ByVal button As MouseButtons, ByVal x As Single, ByVal y As Single)
		Dim a As Point = view.DocToClient(New PointF(x, y))
		CallProtected(view, "OnMouseDown", New MouseEventArgs(button, 1, a.X, a.Y, 0))
		CallProtected(view, "OnMouseUp", New MouseEventArgs(button, 1, a.X, a.Y, 0))
	End Sub

	' Right-clicks a box as a user does to open its context menu, which is then dismissed.
	' Mono's menus hold the caller in a loop of their own until their tracker is deactivated,
	' which is done from another thread since that loop runs no timers.
	Private Shared Sub RightClickBox(ByVal form As Form1, ByVal x As Single, ByVal y As Single)
		Dim any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
		Using timer As New Threading.Timer(
			Sub(state)
				Dim tracker As Object = GetType(Menu).GetField("tracker", any).GetValue(form.cmBox)
				tracker.GetType().GetMethod("Deactivate", any).Invoke(tracker, Nothing)
			End Sub, Nothing, 300, Threading.Timeout.Infinite)
			Click(form.view, MouseButtons.Right, x, y)
		End Using
	End Sub

	' Runs the action; the first modal window that opens meanwhile is handed to answer, which
	' must close it.
	Private Shared Sub AnswerDialog(Of T As Form)(ByVal action As Action, ByVal answer As Action(Of T))
		Dim answered As Boolean = False
		Dim timer As New Timer With {.Interval = 100}
		AddHandler timer.Tick,
			Sub()
				For Each open As Form In Application.OpenForms
					If open.Modal AndAlso open.Visible Then
						timer.Stop()
						answered = True
						answer(CType(open, T))
						Exit For
					End If
				Next
			End Sub
		timer.Start()
		Try
			action()
		Finally
			timer.Dispose()
		End Try
		Assert.True(answered)
	End Sub

	' Draws a link between two points of the view's diagram and answers RelationProps.
	Private Shared Sub DrawRelation(ByVal view As MindFusion.Diagramming.WinForms.DiagramView, ByVal fromX As Single, ByVal fromY As Single, ByVal toX As Single, ByVal toY As Single, ByVal parentToChild As Boolean)
		AnswerDialog(Of RelationProps)(
			Sub() Drag(view, fromX, fromY, toX, toY),
			Sub(props)
				props.rbParentToChild.Checked = parentToChild
				props.rbMarriage.Checked = Not parentToChild
				props.btnOK.PerformClick()
			End Sub)
	End Sub

	' Boxes at (10,10), (60,10) and (10,60), each 30 by 20: a child drawn to its parent, and the
	' parent married to the third.
	Private Shared Sub DrawFamily(ByVal form As Form1)
		Drag(form.view, 10, 10, 40, 30)
		Drag(form.view, 60, 10, 90, 30)
		Drag(form.view, 10, 60, 40, 80)
		DrawRelation(form.view, 15, 65, 15, 15, True)
		DrawRelation(form.view, 35, 15, 65, 15, False)
	End Sub

	' Edits the person of the box at the point through the Properties dialog.
	Private Shared Sub EditPerson(ByVal form As Form1, ByVal x As Single, ByVal y As Single, ByVal answer As Action(Of PersonProps))
		RightClickBox(form, x, y)
		AnswerDialog(Of PersonProps)(Sub() form.MenuItem1.PerformClick(), answer)
	End Sub

	Private Shared Function Photo() As Bitmap
		Dim picture As New Bitmap(40, 50)
		Using g As Graphics = Graphics.FromImage(picture)
			g.Clear(Color.Red)
		End Using
		Return picture
	End Function

	<Fact>
	Public Sub FirstStartMakesTheDatabaseAndShowsAnEmptyChart()
		Dim form As Form1 = StartInNewFolder()
		Try
			Assert.Empty(form.doc.Items)
			Assert.True(IO.File.Exists(IO.Path.Combine(CStr(AppDomain.CurrentDomain.GetData("DataDirectory")), "Genealogy.db")))
			Assert.Empty(StoredPersons(form).Person.Rows)
		Finally
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub DrawnBoxGetsANewPersonAndRowAndClearsTheSidePanel()
		Dim form As Form1 = StartInNewFolder()
		Try
			Drag(form.view, 10, 10, 40, 30)
			form.local.Factory.CreateShapeNode(0, 0, 10, 10)
			Drag(form.view, 60, 10, 90, 30)

			Assert.Empty(form.local.Items)
			Dim first As Person = CType(form.doc.Nodes(0).Tag, Person)
			Dim second As Person = CType(form.doc.Nodes(1).Tag, Person)
			Assert.NotEqual(first.Id, second.Id)
			Dim stored As PersonDataSet = StoredPersons(form)
			Assert.Equal(2, stored.Person.Rows.Count)
			Assert.Equal(second.MaleOrFemale, stored.Person.FindByID(second.Id).Male)
			Assert.Equal(second.Id, form.personSet.Person.FindByID(second.Id).ID)
		Finally
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub PropertiesShowOnTheBoxAndAreSavedAtOnceButCancelKeepsTheRow()
		Dim form As Form1 = StartInNewFolder()
		Try
			Drag(form.view, 10, 10, 40, 30)
			Dim box As ShapeNode = CType(form.doc.Nodes(0), ShapeNode)
			Dim birth As New Date(1950, 3, 4)
			EditPerson(form, 20, 20,
				Sub(props)
					props.tbName.Text = "Ann"
					props.dtpBirthDate.Value = birth
					props.cbMaleOrFemale.Checked = False
					props.pbPhoto.Image = Photo()
					props.btnOK.PerformClick()
				End Sub)

			Assert.Equal("Ann", box.Text)
			Assert.Equal(Color.Pink, box.FillColor)
			Assert.Equal(Color.HotPink, box.FrameColor)
			Assert.NotNull(box.Image)
			Dim person As Person = CType(box.Tag, Person)
			Dim row As PersonDataSet.PersonRow = StoredPersons(form).Person.FindByID(person.Id)
			Assert.Equal("Ann", row.Name)
			Assert.Equal(birth, row.BirthDate.Date)
			Assert.False(row.Male)
			Assert.False(row.IsPhotoNull())

			' Male is shown in blue; a cancelled dialog leaves the person and its row unchanged.
			EditPerson(form, 20, 20,
				Sub(props)
					props.cbMaleOrFemale.Checked = True
					props.btnOK.PerformClick()
				End Sub)
			Assert.Equal(Color.LightBlue, box.FillColor)
			Assert.Equal(Color.DarkSlateBlue, box.FrameColor)
			EditPerson(form, 20, 20,
				Sub(props)
					props.tbName.Text = "Bob"
					props.btnCancel.PerformClick()
				End Sub)
			Assert.Equal("Ann", box.Text)
			row = StoredPersons(form).Person.FindByID(person.Id)
			Assert.Equal("Ann", row.Name)
			Assert.True(row.Male)
		Finally
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub ParentToChildLinksAreGreenWithAHeadOthersWhiteWithout()
		Dim form As Form1 = StartInNewFolder()
		Try
			DrawFamily(form)
			Dim parentLink As DiagramLink = form.doc.Links(0)
			Dim marriage As DiagramLink = form.doc.Links(1)
			Assert.Same(form.doc.Nodes(0), parentLink.Destination)
			Assert.Equal(Color.Green.ToArgb(), parentLink.Pen.Color.ToArgb())
			Assert.Equal(CType(7, ArrowHead), parentLink.HeadShape)
			Assert.Equal(Color.White.ToArgb(), marriage.Pen.Color.ToArgb())
			Assert.Equal(ArrowHead.None, marriage.HeadShape)
		Finally
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub ShowRelativesCopiesTheFamilyAndWorkThereReachesTheMainView()
		Dim form As Form1 = StartInNewFolder()
		Try
			DrawFamily(form)
			RightClickBox(form, 20, 20)
			form.MenuItem2.PerformClick()

			' The person with the parent of its outgoing link and the child of its incoming one.
			Dim person As DiagramNode = form.doc.Nodes(0)
			Assert.Equal(3, form.local.Nodes.Count)
			Assert.Equal(2, form.local.Links.Count)
			Dim copy As DiagramNode = form.local.FindNode(person.Tag)
			Assert.Same(form.doc.Nodes(1).Tag, copy.OutgoingLinks(0).Destination.Tag)
			Assert.Same(form.doc.Nodes(2).Tag, copy.IncomingLinks(0).Origin.Tag)

			' A box drawn in the panel is created in the main view with its own person.
			Drag(form.localView, 55, 45, 85, 65)
			Assert.Equal(4, form.doc.Nodes.Count)
			Dim created As DiagramNode = form.doc.Nodes(3)
			Assert.Equal(New Rectangle(55, 45, 30, 20), Rectangle.Round(created.Bounds))
			Assert.NotNull(StoredPersons(form).Person.FindByID(CType(created.Tag, Person).Id))
			Dim createdCopy As DiagramNode = form.local.FindNode(created.Tag)

			' Moving the copy moves the original; a link drawn there is drawn in the main view.
			Click(form.localView, MouseButtons.Left, 70, 55)
			Drag(form.localView, 70, 55, 80, 75)
			Assert.Equal(New Rectangle(65, 65, 30, 20), Rectangle.Round(createdCopy.Bounds))
			Assert.Equal(createdCopy.Bounds, created.Bounds)
			DrawRelation(form.localView, 70, 70, 15, 15, True)
			Dim repeated As DiagramLink = form.doc.Links(2)
			Assert.Same(created, repeated.Origin)
			Assert.Same(person, repeated.Destination)
			Assert.Equal(Color.Green.ToArgb(), repeated.Pen.Color.ToArgb())
		Finally
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub DeletingBoxesAndLinksIsRefusedInBothViews()
		Dim form As Form1 = StartInNewFolder()
		Try
			DrawFamily(form)
			RightClickBox(form, 20, 20)
			form.MenuItem2.PerformClick()
			For Each view As MindFusion.Diagramming.WinForms.DiagramView In New MindFusion.Diagramming.WinForms.DiagramView() {form.view, form.localView}
				For Each item As DiagramItem In view.Diagram.Items
					item.Selected = True
				Next
				CallProtected(view, "OnKeyDown", New KeyEventArgs(Keys.Delete))
			Next
			Assert.Equal(5, form.doc.Items.Count)
			Assert.Equal(5, form.local.Items.Count)
		Finally
			form.Close()
		End Try
	End Sub

	<Fact>
	Public Sub CloseSavesTheChartThatTheNextStartShowsWithPhotos()
		Dim form As Form1 = StartInNewFolder()
		DrawFamily(form)
		EditPerson(form, 20, 20,
			Sub(props)
				props.tbName.Text = "Ann"
				props.pbPhoto.Image = Photo()
				props.btnOK.PerformClick()
			End Sub)
		form.Close()

		form = Start()
		Try
			Assert.Equal(3, form.doc.Nodes.Count)
			Assert.Equal(2, form.doc.Links.Count)
			Dim box As ShapeNode = CType(form.doc.Nodes(0), ShapeNode)
			Assert.Equal("Ann", box.Text)
			Assert.Equal("Ann", CType(box.Tag, Person).Name)
			Assert.Equal(Color.LightBlue.ToArgb(), box.FillColor.ToArgb())
			Dim picture As Bitmap = CType(box.Image, Bitmap)
			Assert.Same(picture, CType(box.Tag, Person).Photo)
			Assert.InRange(CInt(picture.GetPixel(20, 25).R), 200, 255)
			Assert.Null(CType(form.doc.Nodes(1), ShapeNode).Image)
			Assert.Equal(Color.Green.ToArgb(), form.doc.Links(0).Pen.Color.ToArgb())
			Assert.Equal(CType(7, ArrowHead), form.doc.Links(0).HeadShape)
			Assert.Equal(Color.White.ToArgb(), form.doc.Links(1).Pen.Color.ToArgb())
		Finally
			form.Close()
		End Try
	End Sub
End Class
