/*
 * Drives the class-designer sample's MDI main window. It creates a project, adds diagrams that
 * open as child windows, and edits their tables, notes and links. It also saves, closes and
 * reopens the project from its folder. Menu pairs a menu item with an answer for the dialog it
 * opens. Type fills a dialog's single text box and presses its accept button, and Press clicks a
 * dialog button by its caption. Each test uses a new random title, so its project folder is its
 * own, and Dispose empties that folder after closing the window. Tests call idle before checking
 * which menus are enabled.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using SWDesigner;
using Xunit;
using Path = System.IO.Path;

public class SWDesignerTests : IDisposable
{
	readonly MainForm form = new MainForm();
	/// <summary>What Main hands to Application.Idle.</summary>
	readonly EventHandler idle = (EventHandler)Delegate.CreateDelegate(typeof(EventHandler),
		typeof(MainForm).GetMethod("Application_Idle", BindingFlags.NonPublic | BindingFlags.Static));
	/// <summary>
	/// The "N" format gives 32 hex digits with no separators, which can stand as a folder name.
	/// </summary>
	readonly string title = Guid.NewGuid().ToString("N");

	public SWDesignerTests()
	{
		form.Show();
		Application.DoEvents();
	}

	public void Dispose()
	{
		// Answers any question on closing with the dialog's cancel button, or with its No button
		// when it has no cancel button.
		Ui.AnswerDialog(form.Close, d => ((Button)d.CancelButton ?? d.Controls.OfType<Button>().First(b => b.Text == "No")).PerformClick());
		// The folder stays: Mono's file dialogs open in the last folder used and hang when it is gone.
		string folder = MainForm.ProjectFolder + title;
		if (Directory.Exists(folder))
			foreach (string file in Directory.GetFiles(folder))
				File.Delete(file);
	}

	void Menu(string name, Action<Form> answer)
	{
		Ui.AnswerDialog(Ui.Field<MenuItem>(form, name).PerformClick, answer);
	}

	static Action<Form> Type(string text)
	{
		return d =>
		{
			// Single fails the test unless the dialog has exactly one text box.
			d.Controls.OfType<TextBox>().Single().Text = text;
			((Button)d.AcceptButton).PerformClick();
		};
	}

	static void Press(Form dialog, string button)
	{
		// Ampersands are removed so that mnemonic captions match the plain name passed in.
		dialog.Controls.OfType<Button>().First(b => b.Text.Replace("&", "") == button).PerformClick();
	}

	TreeNode Root
	{
		get { return Ui.Field<TreeView>(form, "_tvProject").Nodes[0]; }
	}

	DiagramForm Window(string name)
	{
		// Two windows can share a title, as the duplicate-name test shows, and then Single throws.
		return form.MdiChildren.Cast<DiagramForm>().Single(f => f.Text == "Class diagram - [" + name + "]");
	}

	static MindFusion.Diagramming.Diagram Chart(DiagramForm window)
	{
		return Ui.Field<MindFusion.Diagramming.Diagram>(window, "diagram");
	}

	/// <summary>Moves the window's note to 60,40 and draws a link from it to the table at 10,10.</summary>
	static void LinkNoteToTable(DiagramForm window, ShapeNode note)
	{
		DiagramView view = Ui.Field<DiagramView>(window, "diagramView");
		note.Bounds = new RectangleF(60, 40, 25, 15);
		// The drag starts at 70,50, inside the note's 60..85 by 40..55 bounds, and ends at 20,12,
		// inside the table placed at 10,10.
		Ui.Drag(view, view.DocToClient(new PointF(70, 50)), view.DocToClient(new PointF(20, 12)));
	}

	void NewProjectWithDiagram()
	{
		Menu("_menuNew", Type(title));
		Menu("_menuAdd", Type("Main"));
	}

	[Fact]
	public void StartsWithTheProjectRootAndMenusOffUntilAProjectIsCreated()
	{
		Assert.Equal("SW Designer", form.Text);
		Assert.True(form.IsMdiContainer);
		Assert.Equal("Project", Root.Text);
		// Before any project exists, the idle handler leaves Add and Save disabled.
		idle(this, EventArgs.Empty);
		Assert.False(Ui.Field<MenuItem>(form, "_menuAdd").Enabled);
		Assert.False(Ui.Field<MenuItem>(form, "_menuSave").Enabled);

		// The characters that are invalid in file names here are dropped from the folder name.
		Menu("_menuNew", Type(title + "/\0"));
		// The stored folder is the title with the dropped characters removed, followed by a
		// trailing separator.
		Assert.Equal(MainForm.ProjectFolder + title + Path.DirectorySeparatorChar,
			Ui.Field<string>(Ui.Field<Project>(form, "_project"), "_folder"));
		idle(this, EventArgs.Empty);
		Assert.True(Ui.Field<MenuItem>(form, "_menuAdd").Enabled);
		Assert.True(Ui.Field<MenuItem>(form, "_menuClose").Enabled);
	}

	[Fact]
	public void AddingTheSameNameTwiceGivesASecondIdAndWindow()
	{
		NewProjectWithDiagram();
		Menu("_menuAdd", Type("Main"));
		// The second "Main" gets the id Main0, while its window is still titled Main.
		Assert.Equal(new[] { "Main", "Main0" }, Root.Nodes.Cast<TreeNode>().Select(n => ((SWDesigner.Diagram)n.Tag).Id));
		Assert.Equal(2, form.MdiChildren.Length);
		Assert.All(form.MdiChildren, f => Assert.Equal("Class diagram - [Main]", f.Text));
	}

	[Fact]
	public void DiagramWindowButtonsAddTablesNotesZoomAndLinkLooks()
	{
		NewProjectWithDiagram();
		DiagramForm window = Window("Main");
		MindFusion.Diagramming.Diagram diagram = Chart(window);
		foreach (string button in new[] { "_btnNewClass", "_btnNewIface", "_btnNewEnum", "_btnNotation" })
			Ui.Field<Button>(window, button).PerformClick();
		TableNode[] tables = diagram.Nodes.OfType<TableNode>().ToArray();
		Assert.Equal(new[] { "Class", "Interface", "Enum" }, tables.Select(t => t.Caption));
		Assert.True(tables[1].Font.Italic && tables[2].Font.Bold);
		// A new table is placed at 10,10, is 30 wide, and is one caption plus 2 units high, with
		// no rows.
		Assert.Equal(new RectangleF(10, 10, 30, diagram.TableCaptionHeight + 2), tables[0].Bounds);
		Assert.Equal("<note>", ((ShapeNode)diagram.Nodes[3]).Text);

		// Index 4 in the zoom list gives 150 percent.
		Ui.Field<ComboBox>(window, "_cbZoom").SelectedIndex = 4;
		Assert.Equal(150, Ui.Field<DiagramView>(window, "diagramView").ZoomFactor);

		// Each link button sets the head shape for links drawn afterwards: diamond, then none,
		// then line ends.
		Ui.Field<Button>(window, "_btnCompose").PerformClick();
		Assert.Equal(ArrowHead.Diamond, diagram.LinkHeadShape);
		Ui.Field<Button>(window, "_btnLinkNotation").PerformClick();
		Assert.Equal(ArrowHead.None, diagram.LinkHeadShape);
		Ui.Field<Button>(window, "_btnDerive").PerformClick();
		Assert.Equal(ArrowHead.LineEnds, diagram.LinkHeadShape);

		tables[0].Selected = true;
		Ui.Field<Button>(window, "_btnDelete").PerformClick();
		Assert.DoesNotContain(tables[0], diagram.Nodes);
	}

	[Fact]
	public void RowMenuInsertsDeletesAndMovesRows()
	{
		NewProjectWithDiagram();
		DiagramForm window = Window("Main");
		MindFusion.Diagramming.Diagram diagram = Chart(window);
		DiagramView view = Ui.Field<DiagramView>(window, "diagramView");
		Ui.Field<Button>(window, "_btnNewClass").PerformClick();
		TableNode table = (TableNode)diagram.Nodes[0];
		ContextMenu rowMenu = Ui.Field<ContextMenu>(window, "_cmenu");
		Action<float, string> menu = (y, item) =>
		{
			// The height chooses the row: each menu item acts on the row under the right-click.
			Ui.DismissMenu(() => Ui.Click(view, MouseButtons.Right, view.DocToClient(new PointF(20, y))), rowMenu);
			rowMenu.MenuItems.Cast<MenuItem>().First(m => m.Text.Replace("&", "") == item).PerformClick();
		};
		// Off every row the new row goes at the end, and the table grows by a row.
		menu(11, "Insert");
		menu(11, "Insert");
		Assert.Equal(2, table.RowCount);
		Assert.Equal(diagram.TableCaptionHeight + 2 + 2 * table.RowHeight, table.Bounds.Height, 3);
		table[0, 1].Text = "second";
		// The middle of row 1: the table top at 10, plus the caption height, plus one and a half
		// rows.
		float row1 = 10 + diagram.TableCaptionHeight + table.RowHeight * 1.5f;
		menu(row1, "Up");
		Assert.Equal(new[] { "second", "<item>" }, new[] { table[0, 0].Text, table[0, 1].Text });
		// One row higher is the middle of row 0, so Down moves "second" back to row 1.
		menu(row1 - table.RowHeight, "Down");
		Assert.Equal("second", table[0, 1].Text);
		// Saved, then moved again: the move is a change that Close asks about.
		Ui.Field<MenuItem>(form, "_menuSave").PerformClick();
		menu(row1, "Up");
		// NotNull shows that Close opened a question, so the move after saving counts as a change.
		// Cancel keeps the project open.
		Assert.NotNull(Ui.AnswerDialog(Ui.Field<MenuItem>(form, "_menuClose").PerformClick, d => Press(d, "Cancel")));
		// After the last Up, row 1 holds "<item>", so Delete leaves "second" alone in row 0.
		menu(row1, "Delete");
		Assert.Equal(1, table.RowCount);
		Assert.Equal("second", table[0, 0].Text);
	}

	[Fact]
	public void LinkedNoteFollowsTheTableUntilTheLinkIsDeleted()
	{
		NewProjectWithDiagram();
		DiagramForm window = Window("Main");
		MindFusion.Diagramming.Diagram diagram = Chart(window);
		Ui.Field<Button>(window, "_btnNewClass").PerformClick();
		Ui.Field<Button>(window, "_btnNotation").PerformClick();
		TableNode table = (TableNode)diagram.Nodes[0];
		ShapeNode note = (ShapeNode)diagram.Nodes[1];
		LinkNoteToTable(window, note);
		DiagramLink link = diagram.Links.Single();

		// Moving the table from 10,10 to 20,30 moves the linked note by the same 10,20, from 60,40
		// to 70,60.
		table.Bounds = new RectangleF(20, 30, 30, table.Bounds.Height);
		Assert.Equal(new PointF(70, 60), note.Bounds.Location);

		diagram.Items.Remove(link);
		// With the link removed, a further table move leaves the note where it was.
		table.Bounds = new RectangleF(40, 30, 30, table.Bounds.Height);
		Assert.Equal(new PointF(70, 60), note.Bounds.Location);
	}

	[Fact]
	public void SavedProjectOpensWithItsDiagramsTablesRowsNotesAndLinks()
	{
		NewProjectWithDiagram();
		DiagramForm window = Window("Main");
		MindFusion.Diagramming.Diagram diagram = Chart(window);
		Ui.Field<Button>(window, "_btnNewIface").PerformClick();
		Ui.Field<Button>(window, "_btnNotation").PerformClick();
		TableNode table = (TableNode)diagram.Nodes[0];
		table.InsertRow(0);
		table[0, 0].Text = "Pay()";
		LinkNoteToTable(window, (ShapeNode)diagram.Nodes[1]);
		Ui.Field<TreeView>(form, "_tvProject").SelectedNode = Root.Nodes[0];
		// Renames the diagram to an empty name. Its file is still saved as Main.cdg, and after
		// reopening its tree node's text is empty.
		Ui.AnswerDialog(Ui.Field<MenuItem>(form, "_cmenuRename").PerformClick, Type(""));
		Ui.Field<MenuItem>(form, "_menuSave").PerformClick();
		Assert.True(File.Exists(MainForm.ProjectFolder + title + "/Project.cdp"));
		Assert.True(File.Exists(MainForm.ProjectFolder + title + "/Main.cdg"));

		Ui.Field<MenuItem>(form, "_menuClose").PerformClick();
		// Close with no changes since the save asks nothing and empties the tree.
		Assert.Empty(Root.Nodes);
		Ui.Field<OpenFileDialog>(form, "_dlgOpen").FileName = MainForm.ProjectFolder + title + "/Project.cdp";
		Menu("_menuOpen", d => ((Button)d.AcceptButton).PerformClick());
		TreeView tree = Ui.Field<TreeView>(form, "_tvProject");
		tree.SelectedNode = Root.Nodes.Cast<TreeNode>().Single(n => n.Text == "");
		// Pressing Return on the selected tree node opens that diagram's window.
		Ui.Call(tree, "OnKeyDown", new KeyEventArgs(Keys.Return));
		Assert.Equal(title, Ui.Field<Project>(form, "_project").Title);

		diagram = Chart(Window(""));
		table = diagram.Nodes.OfType<TableNode>().Single();
		Assert.Equal("Interface", table.Caption);
		Assert.True(table.Font.Italic);
		Assert.Equal("Pay()", table[0, 0].Text);
		Assert.Equal("<note>", diagram.Nodes.OfType<ShapeNode>().Single().Text);
		Assert.Single(diagram.Links);
		table.Bounds = new RectangleF(20, 30, 30, table.Bounds.Height);
		// The reopened link still carries the note: the same 10,20 move puts it at 70,60.
		Assert.Equal(new PointF(70, 60), diagram.Nodes[1].Bounds.Location);
	}

	[Fact]
	public void RenameAndDeleteDiagramsAndExitAsksFirst()
	{
		NewProjectWithDiagram();
		TreeView tree = Ui.Field<TreeView>(form, "_tvProject");
		tree.SelectedNode = Root.Nodes[0];
		Ui.AnswerDialog(Ui.Field<MenuItem>(form, "_cmenuRename").PerformClick, Type("Orders"));
		Assert.Equal("Orders", Root.Nodes[0].Text);
		Assert.Equal("Class diagram - [Orders]", form.MdiChildren.Single().Text);

		Ui.Field<MenuItem>(form, "_menuSave").PerformClick();
		string file = MainForm.ProjectFolder + title + "/Main.cdg";
		Assert.True(File.Exists(file));
		// Delete asks first, and Yes removes the tree node and closes its window.
		Menu("_menuDelete", d => Press(d, "Yes"));
		Assert.Empty(Root.Nodes);
		Assert.Empty(form.MdiChildren);
		Ui.Field<MenuItem>(form, "_menuSave").PerformClick();
		// Saving after the delete removes the diagram's file from the folder.
		Assert.False(File.Exists(file));

		// Modified again, Exit asks; Cancel keeps the window open.
		Menu("_menuAdd", Type("Other"));
		Menu("_menuExit", d => Press(d, "Cancel"));
		Assert.False(form.IsDisposed);
		Assert.Single(Root.Nodes);

		// Cancel on New keeps the modified project.
		object project = Ui.Field<object>(form, "_project");
		// New opens two dialogs in turn. The first is given the title, and Cancel on the second
		// leaves the same project object in place.
		Ui.AnswerDialog(Ui.Field<MenuItem>(form, "_menuNew").PerformClick, Type("Another"), d => Press(d, "Cancel"));
		Assert.Same(project, Ui.Field<object>(form, "_project"));
	}
}
