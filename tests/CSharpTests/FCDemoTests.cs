/*
 * Creates and shows a MainForm for each test and checks the demo's frame: the sample tree, tabs,
 * toolbar, File, Edit, Object, View and Help menus and property grids. The constructor copies the
 * data files found beside the test assembly into the executable's folder, shows the form, pumps
 * its messages and caches its diagram and view, which every test in the partial class uses.
 * Dispose disposes the form and deletes the copies. Helpers click menus, call popup and toolbar
 * handlers by name, select samples the way a mouse would and convert node centres to view pixels,
 * so each test acts through the form's own handlers.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AxSHDocVw;
using FCDemoNET;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using Xunit;
using Path = System.IO.Path;

/// <summary>The demo's frame: its start, sample tree, toolbar, menus and property grids.</summary>
public partial class FCDemoTests : IDisposable
{
	/// <summary>
	/// Read once from the new form in the constructor and shared by the layout and table tests as
	/// well.
	/// </summary>
	readonly MainForm form;
	readonly Diagram diagram;
	readonly DiagramView view;

	/// <summary>The program reads its pages and samples beside its exe, which here is the test
	/// host's: they are put there for the test, as the build puts them beside FCDemo.exe.</summary>
	static readonly string[] dataFiles = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
		.Where(f => new[] { ".fns", ".htm", ".wmf" }.Contains(Path.GetExtension(f)) || Path.GetFileName(f) == "People.xml").ToArray();

	/// <summary>
	/// Keeps only the file name, so each copy lands directly in the executable's folder.
	/// </summary>
	static string Beside(string file)
	{
		return Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), Path.GetFileName(file));
	}

	public FCDemoTests()
	{
		// Copies overwrite any left over from an earlier run.
		foreach (string file in dataFiles)
			File.Copy(file, Beside(file), true);
		form = new MainForm();
		form.Show();
		// Processes messages queued by showing the form before its fields are read.
		Application.DoEvents();
		diagram = Ui.Field<Diagram>(form, "_diagram");
		view = Ui.Field<DiagramView>(form, "_diagramView");
	}

	public void Dispose()
	{
		// The form is disposed first, then each copied data file is deleted.
		form.Dispose();
		foreach (string file in dataFiles)
			File.Delete(Beside(file));
	}

	void Menu(string name)
	{
		Ui.Field<MenuItem>(form, name).PerformClick();
	}

	/// <summary>
	/// Tests call this before reading a menu item's Enabled or Checked state, which the popup
	/// handlers are expected to refresh.
	/// </summary>
	void Popup(string handler)
	{
		Ui.Call(form, handler, form, EventArgs.Empty);
	}

	TreeView Tree
	{
		get { return Ui.Field<TreeView>(form, "_stepsList"); }
	}

	/// <summary>Selects the tree node of the sample as a click does.</summary>
	void Choose(string sample)
	{
		// A depth-first search takes the first node with that text, so a group and a sample that
		// share a text resolve to the earlier one.
		TreeNode node = All(Tree.Nodes).First(n => n.Text == sample);
		Tree.SelectedNode = node;
		// The AfterSelect handler is called explicitly, with ByMouse as the action, after
		// SelectedNode is set.
		Ui.Call(form, "_stepsList_AfterSelect", Tree, new TreeViewEventArgs(node, TreeViewAction.ByMouse));
	}

	/// <summary>
	/// Yields each node before its children, recursing depth first; an empty collection yields
	/// nothing.
	/// </summary>
	static System.Collections.Generic.IEnumerable<TreeNode> All(TreeNodeCollection nodes)
	{
		foreach (TreeNode node in nodes)
		{
			yield return node;
			foreach (TreeNode child in All(node.Nodes))
				yield return child;
		}
	}

	string Description
	{
		// Tests expect this text to start with the sample's name and a colon.
		get { return Ui.Field<AxWebBrowser>(form, "_description").Text; }
	}

	ShapeNode Shape(string text)
	{
		// Returns the first shape node with exactly that text and throws if none matches.
		return diagram.Nodes.OfType<ShapeNode>().First(n => n.Text == text);
	}

	/// <summary>
	/// Like Mid, but in view pixels for mouse input.
	/// </summary>
	Point Center(DiagramNode node)
	{
		RectangleF r = node.Bounds;
		return Ui.Px(r.X + r.Width / 2, r.Y + r.Height / 2);
	}

	void Press(string button)
	{
		// Calls the toolbar handler with the named button, as a click on it would.
		Ui.Call(form, "_toolBar_ButtonClick", form, new ToolBarButtonClickEventArgs(Ui.Field<ToolBarButton>(form, button)));
	}

	bool Pushed(string button)
	{
		return Ui.Field<ToolBarButton>(form, button).Pushed;
	}

	[Fact]
	public void StartShowsTheSampleTreeTheFlowchartAndTheFrame()
	{
		Assert.Equal(new[] { "Flowchart diagrams", "Tables and containers", "Control hosting", "Links", "Automatic layouts",
			"Graph management", "Miscellaneous features", "Network sample", "Visual XML sample", "Overview" },
			Tree.Nodes.Cast<TreeNode>().Select(n => n.Text));
		Assert.Equal("Flowchart", Tree.SelectedNode.Text);
		// The Flowchart sample holds 6 nodes and 6 links.
		Assert.Equal(6, diagram.Nodes.Count);
		Assert.Equal(6, diagram.Links.Count);
		Assert.StartsWith("Flowchart:", Description);
		Assert.Equal(13, Ui.Field<ToolBar>(form, "_toolBar").Buttons.Count);
		Assert.Same(diagram, Ui.Field<PropertyGrid>(form, "_propertyGrid").SelectedObject);
		Assert.Same(view, Ui.Field<PropertyGrid>(form, "_propertyGridView").SelectedObject);
		Assert.True(Ui.Field<OverviewForm>(form, "_overview").Visible);
	}

	[Fact]
	public void TheTabsSwitchBetweenTheDiagramAndTheSourceCode()
	{
		TabList tabs = Ui.Field<TabList>(form, "_tab");
		// Clicks at x 130 and x 20 must land on the second and first tab headers.
		Ui.Click(tabs, MouseButtons.Left, new Point(130, 10));
		Assert.Equal(1, tabs.SelectedIndex);
		Assert.True(Ui.Field<Panel>(form, "_panelCode").Visible);
		Assert.False(Ui.Field<Panel>(form, "_panelDiagram").Visible);
		Ui.Click(tabs, MouseButtons.Left, new Point(20, 10));
		Assert.True(Ui.Field<Panel>(form, "_panelDiagram").Visible);
	}

	[Fact]
	public void SamplesLoadFromTheTreeAndTheButtonsAndAMissingFileLeavesTheDiagram()
	{
		Choose("NetSample");
		// NetSample leaves the diagram empty.
		Assert.Equal(0, diagram.Items.Count);
		Assert.StartsWith("NetSample:", Description);

		// Choosing the group node must select its Flowchart sample.
		Choose("Flowchart diagrams");
		Assert.Equal("Flowchart", Tree.SelectedNode.Text);
		Assert.Equal(6, diagram.Nodes.Count);

		// Moving right shows a dialog, closed here, and selects Lane diagram; Previous returns to
		// Flowchart.
		Ui.AnswerDialog(() => Ui.Call(form, "_btnRight_Click", form, EventArgs.Empty), d => d.Close());
		Assert.Equal("Lane diagram", Tree.SelectedNode.Text);
		Ui.Call(form, "_btnPrevious_Click", form, EventArgs.Empty);
		Assert.Equal("Flowchart", Tree.SelectedNode.Text);
		Assert.Equal(6, diagram.Nodes.Count);

		string file = Beside("1.fns");
		// With 1.fns moved away, loading Flowchart must warn about the missing file and leave the
		// diagram and description as NetSample left them.
		File.Move(file, file + ".away");
		try
		{
			Choose("NetSample");
			Form warning = Ui.AnswerDialog(() => Choose("Flowchart"), d => d.Close());
			// The message is searched for in the box's controls, its caption and its drawn text
			// together.
			Assert.Contains("1.fns' could not be found", string.Join(" ", warning.Controls.Cast<Control>().Select(c => c.Text)) + warning.Text + GetMessage(warning));
			Assert.Equal(0, diagram.Items.Count);
			Assert.StartsWith("NetSample:", Description);
		}
		finally
		{
			// The finally puts the file back so later tests can load Flowchart.
			File.Move(file + ".away", file);
		}
	}

	/// <summary>The text a Mono message box shows, which it draws itself.</summary>
	static string GetMessage(Form box)
	{
		// Missing the private field, as other box types do, gives an empty string.
		System.Reflection.FieldInfo field = box.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
		return field != null ? (string)field.GetValue(box) : "";
	}

	[Fact]
	public void FlowchartSamplesShowTheirDiagrams()
	{
		// Every sample must show links and a description that starts with its name.
		foreach (string sample in new[] { "Lane diagram", "Hierarchy chart", "Classification chart", "Flowchart" })
		{
			Choose(sample);
			Assert.NotEqual(0, diagram.Links.Count);
			Assert.StartsWith(sample + ":", Description);
		}
		// The loop ends on Flowchart, whose Start node is fully custom-drawn.
		Assert.Equal(CustomDraw.Full, Shape("Start").CustomDraw);
	}

	[Fact]
	public void DialogueAndChemistrySamplesTurnOnStyledTextAndChemistryKeepsItsUnit()
	{
		Choose("Dialogue chart");
		Assert.All(diagram.Nodes.OfType<ShapeNode>(), n => Assert.True(n.EnableStyledText));
		string tour = null;
		Ui.AnswerDialog(() => Ui.Field<Button>(form, "_takeATourBtn").PerformClick(), d =>
		{
			// The label text is captured before the callback closes the tour dialog.
			tour = Ui.Field<Label>(d, "_textLabel").Text;
			d.Close();
		});
		Assert.StartsWith("Welcome\nStart", tour);
		Choose("Chemistry synthesis tree");
		Assert.All(diagram.Nodes.OfType<ShapeNode>(), n => Assert.True(n.EnableStyledText));
		// The chemistry sample measures in points.
		Assert.Equal(GraphicsUnit.Point, diagram.MeasureUnit);
	}

	/// <summary>The red of the view's pixel the given millimetres right of the node's middle.</summary>
	int Red(DiagramNode node, float right)
	{
		using (Bitmap picture = new Bitmap(view.Width, view.Height))
		{
			// The whole view is rendered into a bitmap, which is disposed once the pixel has been
			// read.
			view.DrawToBitmap(picture, new Rectangle(Point.Empty, view.Size));
			Point at = Ui.Px(node.Bounds.Right + right, node.Bounds.Y + node.Bounds.Height / 2);
			return picture.GetPixel(at.X, at.Y).R;
		}
	}

	[Fact]
	public void ToolbarZoomsDrawsInEachModeAndPushesWhatIsOn()
	{
		// With shadows on, both points past the edge read darker than white; after they are
		// switched off, the point 1.5 away reads full red 255, so that darkening came from the
		// shadow.
		Assert.True(Red(Shape("Read the order"), 0.5f) < 200 && Red(Shape("Read the order"), 1.5f) < 240);
		Press("_toolBarShadows");
		Assert.False(diagram.EnableShadowEffects || Pushed("_toolBarShadows"));
		Assert.True(Red(Shape("Read the order"), 0.5f) < 200 && Red(Shape("Read the order"), 1.5f) == 255);
		Press("_toolBarZoomIn");
		// Zoom in goes from 100 to 125 and zoom out back; NoZoom resets to 100 and disables itself
		// at that level.
		Assert.Equal(125, view.ZoomFactor);
		Press("_toolBarZoomOut");
		Assert.Equal(100, view.ZoomFactor);
		Press("_toolBarZoomIn");
		Press("_toolBarNoZoom");
		Assert.Equal(100, view.ZoomFactor);
		Assert.False(Ui.Field<ToolBarButton>(form, "_toolBarNoZoom").Enabled);

		// Modes and node types pair by index: each press must push only its own button, and a drag
		// 20 units further right each time draws the matching node type.
		string[] modes = { "_toolBarTables", "_toolBarContainers", "_toolBarControls", "_toolBarNodes" };
		Type[] drawn = { typeof(TableNode), typeof(ContainerNode), typeof(ControlNode), typeof(ShapeNode) };
		for (int i = 0; i < modes.Length; i++)
		{
			Press(modes[i]);
			Assert.Equal(new[] { i }, Enumerable.Range(0, modes.Length).Where(m => Pushed(modes[m])));
			Ui.Drag(view, Ui.Px(3 + 20 * i, 45), Ui.Px(18 + 20 * i, 60));
			Assert.IsType(drawn[i], diagram.Nodes.Last());
		}

		Press("_toolBarGrid");
		Assert.True(diagram.ShowGrid && Pushed("_toolBarGrid"));
		// Emboss starts on: one press turns it off, a second turns it back on.
		Press("_toolBarEmboss");
		Assert.False(diagram.EnableEmbossEffects || Pushed("_toolBarEmboss"));
		Press("_toolBarEmboss");
		Assert.True(diagram.EnableEmbossEffects && Pushed("_toolBarEmboss"));
	}

	[Fact]
	public void FileMenuClearsSavesOpensPreviewsPrintsAndExits()
	{
		// The table adds a seventh node to the flowchart, so the reopened file must hold 7 nodes
		// and 6 links.
		TableNode table = diagram.Factory.CreateTableNode(5, 40, 30, 25);
		table.Caption = "Orders";
		table[1, 2].Text = "id";
		string file = Ui.TempFile(".fns");
		Ui.AnswerDialog(() => Menu("_menuItemSave"), d => Ui.ChooseFile(d, file));

		Menu("_menuItemClear");
		Assert.Equal(0, diagram.Items.Count);

		Ui.AnswerDialog(() => Menu("_menuItemOpen"), d => Ui.ChooseFile(d, file));
		Assert.Equal(7, diagram.Nodes.Count);
		Assert.Equal(6, diagram.Links.Count);
		TableNode loaded = diagram.Nodes.OfType<TableNode>().Single();
		Assert.Equal("Orders", loaded.Caption);
		Assert.Equal("id", loaded[1, 2].Text);
		// Link text survives the round trip, such as "yes" on the link from In stock? to Ship the
		// order.
		Assert.Equal("yes", Shape("In stock?").OutgoingLinks.Single(l => l.Destination == Shape("Ship the order")).Text);

		Image page = null;
		Ui.AnswerDialog(() => Menu("_menuItemPrintPreview"), d =>
		{
			// The preview dialog shows the page in its single PictureBox.
			page = d.Controls.OfType<PictureBox>().Single().Image;
			d.Close();
		});
		Assert.NotNull(page);

		Menu("_menuItemPrint");
		Menu("_menuItemExit");
		// Exit must leave the form hidden.
		Assert.False(form.Visible);
	}

	[Fact]
	public void EditMenuUndoesAndRedoesCreatingMovingAndDeletingAndCopiesThroughTheClipboard()
	{
		MenuItem undo = Ui.Field<MenuItem>(form, "_menuItemUndo"), redo = Ui.Field<MenuItem>(form, "_menuItemRedo");
		Popup("OnEditPopup");
		Assert.False(undo.Enabled || redo.Enabled);

		// A drag over empty space draws a node in the current mode.
		Ui.Drag(view, Ui.Px(5, 45), Ui.Px(25, 60));
		DiagramNode drawn = diagram.Nodes.Last();
		Popup("OnEditPopup");
		Assert.True(undo.Enabled && !redo.Enabled);
		Menu("_menuItemUndo");
		Assert.DoesNotContain(drawn, diagram.Nodes);
		Popup("OnEditPopup");
		Assert.True(redo.Enabled);
		Menu("_menuItemRedo");
		Assert.Contains(drawn, diagram.Nodes);

		ShapeNode node = Shape("Read the order");
		RectangleF before = node.Bounds;
		Ui.Click(view, MouseButtons.Left, Center(node));
		// Dragging the centre 60 units left must shift the node by 60, to whole units.
		Ui.Drag(view, Center(node), Ui.Px(before.X + before.Width / 2 - 60, before.Y + before.Height / 2));
		Assert.Equal(before.X - 60, node.Bounds.X, 0);
		Menu("_menuItemUndo");
		Assert.Equal(before, node.Bounds);
		Menu("_menuItemRedo");
		Assert.Equal(before.X - 60, node.Bounds.X, 0);

		Menu("_menuItemDelete");
		Assert.DoesNotContain(node, diagram.Nodes);
		Menu("_menuItemUndo");
		Assert.Contains(node, diagram.Nodes);
		// Undoing the delete also restores both of the node's links.
		Assert.Equal(2, node.IncomingLinks.Count + node.OutgoingLinks.Count);

		Ui.Click(view, MouseButtons.Left, Center(node));
		Popup("OnEditPopup");
		Assert.True(Ui.Field<MenuItem>(form, "_menuCopy").Enabled);
		Menu("_menuCopy");
		Menu("_menuPaste");
		ShapeNode pasted = diagram.Nodes.OfType<ShapeNode>().Last();
		Assert.Equal("Read the order", pasted.Text);
		// Paste places the copy 10 units to the right of the original.
		Assert.Equal(node.Bounds.X + 10, pasted.Bounds.X, 3);
		Menu("_menuCut");
		Assert.DoesNotContain(pasted, diagram.Nodes);
		Menu("_menuPaste");
		// Cut removes the pasted copy; pasting again must leave the original and one copy.
		Assert.Equal(2, diagram.Nodes.OfType<ShapeNode>().Count(n => n.Text == "Read the order"));
	}

	[Fact]
	public void ObjectMenuGroupsOnTheActiveItemUngroupsUnlocksDeletesAndRoutes()
	{
		ShapeNode main = Shape("Read the order"), other = Shape("In stock?");
		// Both nodes are selected with main active; grouping attaches other to main, so moving
		// main by 10 moves other too.
		main.Selected = other.Selected = true;
		diagram.ActiveItem = main;
		Popup("OnObjectPopup");
		Assert.True(Ui.Field<MenuItem>(form, "_menuItemGroup").Enabled);
		Menu("_menuItemGroup");
		RectangleF at = other.Bounds;
		main.Bounds = new RectangleF(main.Bounds.X + 10, main.Bounds.Y, main.Bounds.Width, main.Bounds.Height);
		Assert.Equal(at.X + 10, other.Bounds.X, 3);
		Popup("OnObjectPopup");
		Assert.True(Ui.Field<MenuItem>(form, "_menuItemUngroup").Enabled);
		Menu("_menuItemUngroup");
		// After ungrouping, moving main again must leave other where the first move put it.
		main.Bounds = new RectangleF(main.Bounds.X + 10, main.Bounds.Y, main.Bounds.Width, main.Bounds.Height);
		Assert.Equal(at.X + 10, other.Bounds.X, 3);

		other.Locked = true;
		Menu("_menuUnlock");
		// Unlock must clear Locked on every item.
		Assert.DoesNotContain(diagram.Items, i => i.Locked);

		Menu("_menuItemRouteAll");
		// RouteAll must leave only horizontal and vertical link segments.
		foreach (DiagramLink link in diagram.Links)
			for (int i = 1; i < link.ControlPoints.Count; i++)
				Assert.True(link.ControlPoints[i].X == link.ControlPoints[i - 1].X || link.ControlPoints[i].Y == link.ControlPoints[i - 1].Y);

		Menu("_menuItemDelete");
		Assert.DoesNotContain(main, diagram.Nodes);
		Assert.DoesNotContain(other, diagram.Nodes);
		// Deleting both nodes removes their links too, leaving two.
		Assert.Equal(2, diagram.Links.Count);
	}

	[Fact]
	public void ViewMenuTogglesTheOverviewAndTheRulerAndTheRulerUnitsAreChecked()
	{
		OverviewForm overview = Ui.Field<OverviewForm>(form, "_overview");
		Ruler ruler = Ui.Field<Ruler>(form, "_ruler");
		// Both start on, so one press each hides the overview and both ruler scales.
		Menu("_menuItemOverview");
		Menu("_menuItemRuler");
		Popup("OnViewPopup");
		Assert.False(overview.Visible || ruler.HorizontalScaleVisible || ruler.VerticalScaleVisible);
		Assert.False(Ui.Field<MenuItem>(form, "_menuItemOverview").Checked || Ui.Field<MenuItem>(form, "_menuItemRuler").Checked);
		Menu("_menuItemOverview");
		Popup("OnViewPopup");
		Assert.True(overview.Visible && Ui.Field<MenuItem>(form, "_menuItemOverview").Checked);

		string[] units = { "_menuMillimeters", "_menuPixels", "_menuInches", "_menuPoints", "_menuPercents" };
		// Units are chosen in reverse and end on millimetres; after each choice only that unit's
		// item is checked.
		foreach (string unit in units.Reverse())
		{
			Menu(unit);
			Popup("OnMenuRulerPopup");
			Assert.Equal(new[] { unit }, units.Where(u => Ui.Field<MenuItem>(form, u).Checked));
		}
		Assert.Equal(RulerUnit.Millimeter, ruler.Unit);
	}

	[Fact]
	public void HelpAboutShowsTheAboutForm()
	{
		Form about = Ui.AnswerDialog(() => Menu("_menuItemAbout"), d => ((Button)d.AcceptButton).PerformClick());
		Assert.IsType<AboutForm>(about);
		// One of the about form's controls must show the executable's folder.
		Assert.Contains(about.Controls.Cast<Control>(), c => c.Text.Contains(Path.GetDirectoryName(Application.ExecutablePath)));
	}

	[Fact]
	public void PropertyGridShowsTheDiagramOrTheSelectedItems()
	{
		PropertyGrid grid = Ui.Field<PropertyGrid>(form, "_propertyGrid");
		ShapeNode node = Shape("Read the order");
		Ui.Click(view, MouseButtons.Left, Center(node));
		Assert.Same(node, grid.SelectedObject);
		Shape("In stock?").Selected = true;
		// With two items selected, UpdateSelectedObject puts both in SelectedObjects; a click on
		// empty space at (5, 60), or clearing the diagram, shows the diagram again.
		Ui.Call(form, "UpdateSelectedObject");
		Assert.Equal(2, grid.SelectedObjects.Length);
		Ui.Click(view, MouseButtons.Left, Ui.Px(5, 60));
		Assert.Same(diagram, grid.SelectedObject);
		Ui.Click(view, MouseButtons.Left, Center(node));
		Menu("_menuItemClear");
		Assert.Same(diagram, grid.SelectedObject);
	}
}
