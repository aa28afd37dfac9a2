/*
 * Exercises the genealogy, entity, class, database, container, spanning-cell and patient samples:
 * each test chooses one from the sample tree, then clicks, double-clicks or calls panel handlers,
 * answering modal dialogs through callbacks passed to Ui.AnswerDialog. Helpers turn diagram
 * coordinates into view pixels. DoubleClick sends a two-click left-button event to the view's
 * double-click handler, and RowPx targets the middle of a table row. Assertions then read nodes,
 * groups, tags and cell texts to confirm what each action changed.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FCDemoNET;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using Xunit;

/// <summary>The genealogy, table and container samples, each loaded as the tree loads it and
/// worked through its own panel.</summary>
public partial class FCDemoTests
{
	/// <summary>
	/// Fetches a dialog's named control with the type the test needs.
	/// </summary>
	static T Edit<T>(Form dialog, string name) where T : Control
	{
		return Ui.Field<T>(dialog, name);
	}

	void DoubleClick(PointF at)
	{
		Point p = Ui.Px(at.X, at.Y);
		// Click count 2 with the left button, passed to the view's OnMouseDoubleClick through
		// Ui.Call.
		Ui.Call(view, "OnMouseDoubleClick", new MouseEventArgs(MouseButtons.Left, 2, p.X, p.Y, 0));
	}

	/// <summary>The pixel in the middle of the row, at x millimetres into the table.</summary>
	Point RowPx(TableNode table, float x, int row)
	{
		// Row r's middle lies r + 0.5 row heights below the caption; with caption 5 and row height
		// 6, row 1 of a table at y 20 gives 20 + 5 + 9 = 34.
		return Ui.Px(table.Bounds.X + x, table.Bounds.Y + table.CaptionHeight + table.RowHeight * (row + 0.5f));
	}

	[Fact]
	public void GenealogyDrawsFramedPersonsSetsTheGenderAndAddsAPersonWithItsDates()
	{
		Choose("Genealogy tree");
		// Every shape node uses Additional custom drawing, and the Tag holds the gender as a
		// string.
		Assert.All(diagram.Nodes.OfType<ShapeNode>(), n => Assert.Equal(CustomDraw.Additional, n.CustomDraw));
		Assert.Equal("male", Shape("George\n1920-1990").Tag);

		// George is selected first so that the gender combo edits his Tag; index 2 must give
		// "female".
		Ui.Click(view, MouseButtons.Left, Center(Shape("George\n1920-1990")));
		Ui.Field<ComboBox>(form, "_genderCombo").SelectedIndex = 2;
		Assert.Equal("female", Shape("George\n1920-1990").Tag);

		// Adding a person must create two nodes: the person, at the old count index, and a locked
		// dates node grouped under it, with only Move handles on the person.
		int count = diagram.Nodes.Count;
		Ui.AnswerDialog(() => Ui.Call(form, "AddPersonBtn", form, EventArgs.Empty), d =>
		{
			Edit<TextBox>(d, "_nameEdit").Text = "Eve";
			Edit<TextBox>(d, "_datesEdit").Text = "2001-";
			((Button)d.AcceptButton).PerformClick();
		});
		Assert.Equal(count + 2, diagram.Nodes.Count);
		ShapeNode dates = Shape("Eve\n2001-"), person = (ShapeNode)diagram.Nodes[count];
		Assert.Same(person, dates.MasterGroup.MainItem);
		Assert.True(dates.Locked);
		Assert.Equal(AdjustmentHandles.Move, person.EnabledHandles);
	}

	[Fact]
	public void GenealogyButtonsHighlightTheRelativesOfTheSelectedPersonOrAskForOne()
	{
		Choose("Genealogy tree");
		// With nothing selected, the button shows a message box, which the callback closes and
		// GetMessage reads.
		Form box = Ui.AnswerDialog(() => Ui.Call(form, "ChildrenBtn", form, EventArgs.Empty), d => d.Close());
		Assert.Equal("Select a box first!", GetMessage(box));

		ShapeNode john = Shape("John\n1950-");
		// A pen with a non-null CompoundArray is how highlighted nodes and links are told apart.
		Func<DiagramNode, bool> marked = n => n.Pen.CompoundArray != null;
		Func<DiagramLink, bool> markedLink = l => l.Pen.CompoundArray != null;
		Ui.Click(view, MouseButtons.Left, Center(john));
		Ui.Call(form, "ChildrenBtn", form, EventArgs.Empty);
		// The expected names follow the diagram's node order.
		Assert.Equal(new[] { "Peter\n1980-", "Kate\n1983-" }, diagram.Nodes.Where(marked).Cast<ShapeNode>().Select(n => n.Text));
		Ui.Call(form, "ParentsBtn", form, EventArgs.Empty);
		Assert.Equal(new[] { "George\n1920-1990", "Mary\n1925-2001" }, diagram.Nodes.Where(marked).Cast<ShapeNode>().Select(n => n.Text));
		Ui.Call(form, "OutgoingBtn", form, EventArgs.Empty);
		Assert.Equal(john.OutgoingLinks.Cast<DiagramLink>(), diagram.Links.Where(markedLink));
		Ui.Call(form, "IncomingBtn", form, EventArgs.Empty);
		Assert.Equal(john.IncomingLinks.Cast<DiagramLink>(), diagram.Links.Where(markedLink));
		// After the link buttons no node stays marked, so the earlier parent highlight is gone.
		Assert.DoesNotContain(diagram.Nodes, n => marked(n));

		Ui.Click(view, MouseButtons.Left, Center(Shape("George\n1920-1990")));
		Ui.Call(form, "SuccessorsBtn", form, EventArgs.Empty);
		Assert.Equal(new[] { "John\n1950-", "Peter\n1980-", "Kate\n1983-" }, diagram.Nodes.Where(marked).Cast<ShapeNode>().Select(n => n.Text));
		Ui.Click(view, MouseButtons.Left, Center(Shape("Kate\n1983-")));
		Ui.Call(form, "PredecessorsBtn", form, EventArgs.Empty);
		// Kate's predecessors must mark four nodes.
		Assert.Equal(4, diagram.Nodes.Count(marked));
	}

	[Fact]
	public void ErmCreatesEntitiesWhoseIconsShowTheDescriptionTheSummaryAndDeleteThem()
	{
		Choose("ERM diagram");
		Ui.AnswerDialog(() => Ui.Call(form, "OnCreateEntityBtn", form, EventArgs.Empty), d =>
		{
			Edit<TextBox>(d, "_nameEdit").Text = "Invoice";
			Edit<TextBox>(d, "_descriptionEdit").Text = "Bills the order";
			// Inputs split on CRLF into rows of column 1; the empty first line of the outputs
			// leaves row 0 blank, so "bill" lands in row 1 of column 2.
			Edit<TextBox>(d, "_inputsEdit").Text = "goods\r\nprice";
			Edit<TextBox>(d, "_outputsEdit").Text = "\r\nbill";
			((Button)d.AcceptButton).PerformClick();
		});
		TableNode entity = diagram.Nodes.OfType<TableNode>().Single(t => t.Caption == "Invoice");
		Assert.Equal("Bills the order", entity.Tag);
		Assert.Equal(new[] { "goods", "price", "" }, Enumerable.Range(0, 3).Select(r => entity[1, r].Text));
		Assert.Equal("bill", entity[2, 1].Text);
		// The entity has three attached icons, tagged 1, 2 and 3 in attachment order.
		DiagramNode[] icons = entity.SubordinateGroup.AttachedNodes.Cast<DiagramNode>().ToArray();
		Assert.Equal(new object[] { 1, 2, 3 }, icons.Select(i => i.Tag));
		entity.Bounds = new RectangleF(60, 60, entity.Bounds.Width, entity.Bounds.Height);

		Ui.Click(view, MouseButtons.Left, Center(icons[0]));
		// Clicking the first icon shows the tip node that FindNode(2) returns, holding the
		// description in fully transparent text.
		ShapeNode tip = (ShapeNode)diagram.FindNode(2);
		Assert.True(tip.Visible);
		Assert.Equal("Bills the order", tip.Text);
		Assert.Equal(0, tip.TextColor.A);
		// Ten calls to the timer handler fade the text in to alpha 225 and leave the tip selected.
		for (int i = 0; i < 10; i++)
			Ui.Call(form, "OnERMTimer", form, EventArgs.Empty);
		Assert.Equal(225, tip.TextColor.A);
		Assert.True(tip.Selected);

		TableNode stock = diagram.Nodes.OfType<TableNode>().Single(t => t.Caption == "Stock");
		// Stock's second icon opens a summary of its caption and link counts, and the click also
		// hides the tip.
		Form summary = Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Left, Center(stock.SubordinateGroup.AttachedNodes[1])), d => d.Close());
		Assert.Equal("Stock\n\nIncoming links: 1\nOutgoing links: 0", GetMessage(summary));
		Assert.False(tip.Visible);

		// Closing the delete prompt keeps the entity; only answering Yes removes it along with
		// each of its icons.
		Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Left, Center(icons[2])), d => d.Close());
		Assert.Contains(entity, diagram.Nodes);
		Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Left, Center(icons[2])),
			d => d.Controls.OfType<Button>().First(b => b.Text.Replace("&", "") == "Yes").PerformClick());
		Assert.DoesNotContain(entity, diagram.Nodes);
		Assert.All(icons, i => Assert.DoesNotContain(i, diagram.Nodes));
	}

	[Fact]
	public void ClassTablesAreDrawnAsOneStepAndTheClassFormRewritesThem()
	{
		Choose("Class-hierarchy diagram");
		Press("_toolBarTables");
		// A drag in tables mode draws a class table preset with a bold caption and Methods and
		// Properties header rows.
		Ui.Drag(view, Ui.Px(120, 10), Ui.Px(150, 40));
		TableNode drawn = diagram.Nodes.OfType<TableNode>().Last();
		Assert.Equal("<b>Class</b>", drawn.Caption);
		// Non-header rows map to null, so the array lists only the headers, in order.
		Assert.Equal(new[] { "<b>Methods</b>", "<b>Properties</b>" }, drawn.Rows.Cast<TableNode.Row>().Select(r => r.Header ? r.Cells[0].Text : null));
		// A single undo removes the table, so drawing it and filling it in form one undo step.
		Menu("_menuItemUndo");
		Assert.DoesNotContain(drawn, diagram.Nodes);

		TableNode shape = diagram.Nodes.OfType<TableNode>().First();
		// A right click near the first table's top-left corner opens ClassInfoForm; the callback
		// checks the derived classes and methods, adds a method, then accepts.
		ClassInfoForm info = (ClassInfoForm)Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Right, Ui.Px(shape.Bounds.X + 5, shape.Bounds.Y + 2)), d =>
		{
			Assert.Equal(new[] { "<b>Circle</b>" }, Edit<ListBox>(d, "_derivedList").Items.Cast<string>());
			Assert.Equal(new[] { "Draw()" }, Edit<ListBox>(d, "_methodList").Items.Cast<string>());
			Edit<Button>(d, "_addMethodBtn").PerformClick();
			((Button)d.AcceptButton).PerformClick();
		});
		// Header rows map to null here and column 1 holds member names, so the new method follows
		// Draw() in the Methods section.
		Assert.Equal(new[] { null, "Draw()", "method(...)", null, "Color" },
			shape.Rows.Cast<TableNode.Row>().Select(r => r.Header ? null : r.Cells[1].Text));
		// Rows 2 and 4, the new method and Color, carry an icon in column 0.
		Assert.NotNull(shape[0, 2].Image);
		Assert.NotNull(shape[0, 4].Image);
	}

	[Fact]
	public void DatabaseAddsTablesAndFieldsCollapsesOnTheCaptionAndEditsAField()
	{
		Choose("Database relationship diagram");
		// Adding a field with no table selected shows a prompt to pick one.
		Form ask = Ui.AnswerDialog(() => Ui.Call(form, "OnAddFieldBtn", form, EventArgs.Empty), d => d.Close());
		Assert.Equal("Select the table to add the field to.", GetMessage(ask));
		Ui.AnswerDialog(() => Ui.Call(form, "OnAddTableBtn", form, EventArgs.Empty), d =>
		{
			Edit<TextBox>(d, "_nameEdit").Text = "Products";
			((Button)d.AcceptButton).PerformClick();
		});
		TableNode products = diagram.Nodes.OfType<TableNode>().Last();
		Assert.Equal("Products", products.Caption);
		Assert.NotNull(products.CaptionBackBrush);
		// The click at 5 across and 2 down falls in the caption and selects the new table as the
		// field's target.
		Ui.Click(view, MouseButtons.Left, Ui.Px(products.Bounds.X + 5, products.Bounds.Y + 2));
		Ui.AnswerDialog(() => Ui.Call(form, "OnAddFieldBtn", form, EventArgs.Empty), d =>
		{
			Edit<TextBox>(d, "_nameEdit").Text = "Price";
			((Button)d.AcceptButton).PerformClick();
		});
		// The new field name is in column 1 of the last row.
		Assert.Equal("Price", products[1, products.RowCount - 1].Text);

		TableNode orders = diagram.Nodes.OfType<TableNode>().Single(t => t.Caption == "Orders");
		RectangleF full = orders.Bounds;
		// A double-click on the caption collapses the table to its caption height; a second one
		// restores the exact bounds saved in full.
		DoubleClick(new PointF(full.X + 5, full.Y + 2));
		Assert.Equal(orders.CaptionHeight, orders.Bounds.Height);
		DoubleClick(new PointF(full.X + 5, full.Y + 2));
		Assert.Equal(full, orders.Bounds);

		// 1.5 row heights below the caption is the middle of row 1, CustomerID; double-clicking it
		// opens the Modify field dialog.
		Ui.AnswerDialog(() => DoubleClick(new PointF(full.X + 5, full.Y + orders.CaptionHeight + orders.RowHeight * 1.5f)), d =>
		{
			Assert.Equal("Modify field", d.Text);
			Assert.Equal("CustomerID", Edit<TextBox>(d, "_nameEdit").Text);
			Edit<TextBox>(d, "_nameEdit").Text = "ClientID";
			((Button)d.AcceptButton).PerformClick();
		});
		Assert.Equal("ClientID", orders[1, 1].Text);
	}

	[Fact]
	public void ContainersHitNodesFirstAndDrawnOnesShrinkAroundWhatTheyHoldWithATranslucentFill()
	{
		Choose("Containers");
		// In this sample nodes win hit tests over links.
		Assert.Equal(HitTestPriority.NodesBeforeLinks, diagram.HitTestPriority);
		Press("_toolBarContainers");
		Ui.Drag(view, Ui.Px(100, 60), Ui.Px(170, 110));
		ContainerNode container = diagram.Nodes.OfType<ContainerNode>().Last();
		Assert.True(container.AutoShrink);
		Assert.Equal(50, ((MindFusion.Drawing.SolidBrush)container.Brush).Color.A);

		ShapeNode outside = Shape("Outside");
		// Outside is selected, then dragged to (135, 85) inside the drawn container; it must
		// become attached, and AutoShrink must narrow the container to under 30 around it.
		Ui.Click(view, MouseButtons.Left, Center(outside));
		Ui.Drag(view, Center(outside), Ui.Px(135, 85));
		Assert.Contains(outside, container.SubordinateGroup.AttachedNodes);
		Assert.True(container.Bounds.Contains(outside.Bounds));
		Assert.True(container.Bounds.Width < 30);

		// Moving the container 10 to the right must carry its contents by the same amount.
		RectangleF before = outside.Bounds;
		container.Bounds = new RectangleF(container.Bounds.X + 10, container.Bounds.Y, container.Bounds.Width, container.Bounds.Height);
		Assert.Equal(before.X + 10, outside.Bounds.X, 3);
	}

	[Fact]
	public void SpanningTableCreatesPicksAnImageShowsMessagesAndEditsOnlyItsLastRow()
	{
		Choose("Spanning Cells");
		Ui.Call(form, "OnCreateBtn", form, EventArgs.Empty);
		TableNode table = diagram.Nodes.OfType<TableNode>().Last();
		// The created table has a cell at (0,0) spanning three rows and one at (0,3) spanning two
		// columns, with images in column 1 of rows 0 to 2.
		Assert.Equal(3, table[0, 0].RowSpan);
		Assert.Equal(2, table[0, 3].ColumnSpan);
		Assert.All(new[] { 0, 1, 2 }, r => Assert.NotNull(table[1, r].Image));
		// Removing the first table leaves the created table as the only one.
		diagram.Nodes.Remove(diagram.Nodes.OfType<TableNode>().First());

		// Both files end in .png, but one holds text, so loading it fails with a message and
		// leaves cell (0,0) without an image.
		string notImage = Ui.TempFile(".png"), image = Ui.TempFile(".png");
		System.IO.File.WriteAllText(notImage, "text");
		new Bitmap(4, 4).Save(image);
		Form failed = Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Left, RowPx(table, 5, 0)), d => Ui.ChooseFile(d, notImage), d => d.Close());
		Assert.Equal("Failed to load image.", GetMessage(failed));
		Assert.Null(table[0, 0].Image);
		// Row 2 lies inside the three-row span of cell (0,0), so clicking it sets that cell's
		// image to the 4x4 bitmap.
		Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Left, RowPx(table, 5, 2)), d => Ui.ChooseFile(d, image));
		Assert.Equal(new Size(4, 4), table[0, 0].Image.Size);

		// A click near the right edge of row 1 shows a message instead of a file dialog.
		Form message = Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Left, RowPx(table, table.Bounds.Width - 5, 1)), d => d.Close());
		Assert.Equal("Bank account", GetMessage(message));

		// A double-click at the left of row 0 opens no in-place editor; one near the right edge of
		// row 3, the last row, does.
		DoubleClick(new PointF(table.Bounds.X + 5, table.Bounds.Y + table.CaptionHeight + 2));
		Assert.DoesNotContain(view.Controls.Cast<Control>(), c => c is TextBox);
		DoubleClick(new PointF(table.Bounds.Right - 2, table.Bounds.Y + table.CaptionHeight + table.RowHeight * 3.5f));
		view.Controls.OfType<TextBox>().Single().Text = "Notes";
		// EndEdit(true) accepts the edit and writes the text to cell (0,3).
		view.EndEdit(true);
		Assert.Equal("Notes", table[0, 3].Text);
	}

	[Fact]
	public void PatientsAddACardShowOnlyTheClickedPatientsCardAndLogOnIt()
	{
		Choose("Patient diagram");
		TableNode patients = diagram.Nodes.OfType<TableNode>().Single(t => t.Caption == "Patients");
		Ui.AnswerDialog(() => Ui.Call(form, "AddPatientBtn", form, EventArgs.Empty), d =>
		{
			Edit<TextBox>(d, "_nameEdit").Text = "Ann Lee";
			Edit<TextBox>(d, "_dateEdit").Text = "05.06.1990";
			((Button)d.AcceptButton).PerformClick();
		});
		// The new patient goes into row 2, and a third group holds their card, with the name on
		// its first attached node.
		Assert.Equal("Ann Lee", patients[0, 2].Text);
		Assert.Equal(3, diagram.Groups.Count);
		Assert.Equal("Ann Lee", ((ShapeNode)diagram.Groups[2].AttachedNodes[0]).Text);

		// Clicking row 1 shows only that patient's group and hides the other two.
		Ui.Click(view, MouseButtons.Left, RowPx(patients, 5, 1));
		Assert.Equal(new[] { false, true, false }, diagram.Groups.Select(g => g.Visible));

		// The log table and the icon, the group's last attached node, belong to the shown card;
		// the dialog's entry must be appended after the existing "X-ray" row.
		TableNode log = diagram.Groups[1].AttachedNodes.OfType<TableNode>().Single();
		DiagramNode icon = diagram.Groups[1].AttachedNodes.Last();
		Ui.AnswerDialog(() => Ui.Click(view, MouseButtons.Left, Center(icon)), d =>
		{
			Edit<TextBox>(d, "_logEdit").Text = "Blood test";
			Edit<Button>(d, "_logBtn").PerformClick();
		});
		Assert.Equal(new[] { "X-ray", "Blood test" }, log.Rows.Cast<TableNode.Row>().Select(r => r.Cells[0].Text));
	}
}
