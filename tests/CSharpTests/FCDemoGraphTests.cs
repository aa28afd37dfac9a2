/*
 * Loads the demo's samples through Choose and checks what each one builds and what its buttons,
 * timers and mouse gestures do to the diagram. The helpers here serve the whole partial class.
 * Render opens the print preview, copies its page and records DrawNode events meanwhile. Select
 * replaces the selection with nodes found by text. Button calls a named form handler as a click
 * would. Crosses samples a segment to test whether it passes through a rectangle. Pixel checks run
 * on the rendered preview page, not on the screen.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FCDemoNET;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using Xunit;

/// <summary>The link, graph, miscellaneous, network, visual XML and overview samples, each loaded
/// as the tree loads it.</summary>
public partial class FCDemoTests
{
	/// <summary>The page the print preview draws, and the DrawNode calls made meanwhile.</summary>
	Image Render(List<DrawNodeEventArgs> drawn = null)
	{
		Image page = null;
		// The handler is attached only for the preview and detached afterwards, so later renders
		// in the same test do not keep recording.
		DrawNodeEventHandler record = (s, e) => { if (drawn != null) drawn.Add(e); };
		diagram.DrawNode += record;
		Ui.AnswerDialog(() => Menu("_menuItemPrintPreview"), d =>
		{
			// A copy of the preview image is kept, so the test holds its own bitmap after the
			// dialog is closed.
			page = new Bitmap(d.Controls.OfType<PictureBox>().Single().Image);
			d.Close();
		});
		diagram.DrawNode -= record;
		return page;
	}

	void Select(params string[] texts)
	{
		diagram.Selection.Clear();
		foreach (string text in texts)
			Shape(text).Selected = true;
	}

	void Button(string handler)
	{
		// Handlers receive the form as sender and empty arguments, so they must not depend on
		// which control raised the event.
		Ui.Call(form, handler, form, EventArgs.Empty);
	}

	static bool Crosses(PointF a, PointF b, RectangleF r)
	{
		// Samples the segment at t = 0, 0.01, 0.02 and onward toward 1 and returns true at the
		// first sample inside the rectangle. The steps are floats, so the last sample may fall
		// just short of b, and a corner clipped between two samples goes unseen.
		for (float t = 0; t <= 1; t += 0.01f)
			if (r.Contains(a.X + (b.X - a.X) * t, a.Y + (b.Y - a.Y) * t))
				return true;
		return false;
	}

	[Fact]
	public void LinkSamplesShowHeadsTextsAndRoutedLinksGoRoundTheNodesInTheirWay()
	{
		Choose("Heads");
		// There is one link per ArrowHead value, in enum order, each using that head.
		Assert.Equal(Enum.GetNames(typeof(ArrowHead)), diagram.Links.Select(l => l.HeadShape.ToString()));
		Choose("Text orientation");
		Assert.All(diagram.Links, l => Assert.NotEmpty(l.Text));

		Choose("Routing");
		RectangleF[] walls = { Shape("Wall").Bounds, Shape("Block").Bounds };
		// Before routing, at least one link's straight line from its first to its last point
		// passes through a wall, so routing has work to do.
		Assert.Contains(diagram.Links, l => walls.Any(w => Crosses(l.ControlPoints[0], l.ControlPoints.Last(), w)));
		Menu("_menuItemRouteAll");
		// After Route All, every segment is horizontal or vertical and none passes through either
		// wall.
		foreach (DiagramLink link in diagram.Links)
			for (int i = 1; i < link.ControlPoints.Count; i++)
			{
				PointF a = link.ControlPoints[i - 1], b = link.ControlPoints[i];
				Assert.True(a.X == b.X || a.Y == b.Y);
				Assert.DoesNotContain(walls, w => Crosses(a, b, w));
			}
	}

	[Fact]
	public void FormPreservationUnlocksTheNodesAndMovingOneKeepsTheLinksBends()
	{
		Choose("Form preservation");
		Assert.DoesNotContain(diagram.Nodes, n => n.Locked);
		ShapeNode b = Shape("B");
		DiagramLink link = b.IncomingLinks[0];
		// The bends are the control points between the first and the last.
		List<PointF> bends = link.ControlPoints.Skip(1).Take(link.ControlPoints.Count - 2).ToList();
		Ui.Click(view, MouseButtons.Left, Center(b));
		// After a click selects B, B is moved 10 right and 10 down.
		Ui.Drag(view, Center(b), Ui.Px(b.Bounds.X + b.Bounds.Width / 2 + 10, b.Bounds.Y + b.Bounds.Height / 2 + 10));
		// The inner points stay where they were. Only the end at B may move.
		Assert.Equal(bends, link.ControlPoints.Skip(1).Take(bends.Count));
		Assert.True(b.Bounds.Contains(link.ControlPoints.Last()) || b.Bounds.Right >= link.ControlPoints.Last().X);
	}

	[Fact]
	public void VesselsArePaintedByTheSampleAndAnimateFillsThemUntilBoom()
	{
		Choose("Custom-drawn links");
		// Each tag holds a vessel's fill level as a float. The animation raises all of them to
		// 100.
		Assert.All(diagram.Links, l => Assert.IsType<float>(l.Tag));
		Assert.All(diagram.Nodes, n => Assert.IsType<float>(n.Tag));
		Bitmap page = (Bitmap)Render();
		bool blue = false;
		// Scans the upper half of the page in steps of 2 pixels for RoyalBlue, which comes from
		// the sample's own painting.
		for (int x = 0; x < page.Width && !blue; x += 2)
			for (int y = 0; y < page.Height / 2 && !blue; y += 2)
				blue = page.GetPixel(x, y).ToArgb() == Color.RoyalBlue.ToArgb();
		Assert.True(blue);

		Timer timer = Ui.Field<Timer>(form, "_vesselsTimer");
		Button("OnAnimateBtn");
		Form boom = Ui.AnswerDialog(() =>
		{
			// The tick handler is called directly until it turns the timer off. The message box it
			// shows at the end is answered by closing it.
			while (timer.Enabled)
				Ui.Call(form, "OnVesselsTimer", form, EventArgs.Empty);
		}, d => d.Close());
		Assert.Equal("Boom!", GetMessage(boom));
		Assert.All(diagram.Links, l => Assert.Equal(100f, l.Tag));
		Assert.All(diagram.Nodes, n => Assert.Equal(100f, n.Tag));
		Assert.NotEqual(Color.White, ((MindFusion.Drawing.SolidBrush)diagram.Nodes.Last().Brush).Color);

		// A link whose origin has no float tag is drawn without the closing line, the origin empty.
		diagram.Links[0].Tag = 50f;
		diagram.Links[0].Origin.Tag = null;
		// Render only has to finish without throwing when the origin's tag is null.
		Assert.NotNull(Render());
	}

	[Fact]
	public void BasicGraphOperationsHighlightLinksAndNodesOfTheSelectedNode()
	{
		Choose("Basic operations");
		Assert.All(diagram.Nodes, n => Assert.IsType<MindFusion.Drawing.HatchBrush>(n.Brush));
		Select("4");
		Button("OutgoingBtn");
		// Highlighted items are those whose pen has a CompoundArray. The Outgoing button marks
		// exactly node 4's outgoing links.
		Assert.Equal(Shape("4").OutgoingLinks.Cast<DiagramLink>(), diagram.Links.Where(l => l.Pen.CompoundArray != null));
		Button("SuccessorsBtn");
		// The successors include node 4 itself along with 5, 6 and 7, listed in diagram order.
		Assert.Equal(new[] { "4", "5", "6", "7" }, diagram.Nodes.Where(n => n.Pen.CompoundArray != null).Cast<ShapeNode>().Select(n => n.Text));
		Select("1");
		Button("PredecessorsBtn");
		// Node 1 has no predecessors, so nothing stays highlighted, not even the earlier
		// successors.
		Assert.DoesNotContain(diagram.Nodes, n => n.Pen.CompoundArray != null);
	}

	[Fact]
	public void PathfindingTracesTheShortestPathFindsAllPathsAndCyclesOrSaysWhatIsWrong()
	{
		Choose("Pathfinding");
		Select("1");
		Assert.Equal("Select exactly two nodes!", GetMessage(Ui.AnswerDialog(() => Button("OnTracePathBtn"), d => d.Close())));
		Select("1", "7");
		// The path traced from 1 to 7 has four links. Its first link leaves 1 and its last enters
		// 7.
		Button("OnTracePathBtn");
		List<DiagramLink> traced = Ui.Field<DiagramLinkCollection>(form, "_tracePath").Cast<DiagramLink>().ToList();
		Assert.Equal(4, traced.Count);
		Assert.Same(Shape("1"), traced[0].Origin);
		Assert.Same(Shape("7"), traced[3].Destination);
		// Each OnTracePath call is one tick of the path animation. The first tick paints the first
		// link pure red, and after eight more the timer stops with every link black again.
		Ui.Call(form, "OnTracePath", form, EventArgs.Empty);
		Assert.Equal(Color.FromArgb(255, 0, 0), traced[0].Pen.Color);
		for (int i = 0; i < 8; i++)
			Ui.Call(form, "OnTracePath", form, EventArgs.Empty);
		Assert.False(Ui.Field<Timer>(form, "_tracePathTimer").Enabled);
		Assert.All(traced, l => Assert.Equal(Color.Black.ToArgb(), l.Pen.Color.ToArgb()));

		Form found = Ui.AnswerDialog(() => Button("OnFindAllPathsBtn"), d => d.Close());
		Assert.Equal("Found a total of 4 different paths.", GetMessage(found));
		// After Find All Paths, the one link leaving 7 has pen width 0 and eight links have width
		// 0.5.
		Assert.Equal(new[] { 0f }, diagram.Links.Where(l => l.Origin == Shape("7")).Select(l => l.Pen.Width));
		Assert.Equal(8, diagram.Links.Count(l => l.Pen.Width == 0.5f));

		Select("4");
		int repaints = 0;
		// Counting the view's invalidations proves that the cycle highlight is shown.
		view.Invalidated += (s, e) => repaints++;
		Button("OnFindCycleBtn");
		// The cycle through 4 is three links long, drawn in red.
		Assert.Equal(3, diagram.Links.Count(l => l.Pen.Color == Color.Red));
		Assert.NotEqual(0, repaints);
		Select("1");
		// Node 1 lies on no cycle, while the graph as a whole has two.
		Assert.Equal("Cycle not found!", GetMessage(Ui.AnswerDialog(() => Button("OnFindCycleBtn"), d => d.Close())));
		Assert.Equal("Found a total of 2 different cycles.", GetMessage(Ui.AnswerDialog(() => Button("OnFindAllCyclesBtn"), d => d.Close())));
		Button("OnDetectCycleBtn");
		Assert.Equal(3, diagram.Links.Count(l => l.Pen.Color == Color.Red));
		// The shortest way from 5 to 6 runs through the cycle's link back from 7 to 4.
		Select("5", "6");
		Button("OnTracePathBtn");
		Assert.Equal(new[] { "7", "4", "6" },
			Ui.Field<DiagramLinkCollection>(form, "_tracePath").Cast<DiagramLink>().Select(l => ((ShapeNode)l.Destination).Text));
		// Node 7 has one outgoing link, the one back to 4 that the path above uses. Removing it
		// leaves the graph without cycles.
		diagram.Links.Remove(Shape("7").OutgoingLinks[0]);
		Assert.Equal("No cycle found within the graph!", GetMessage(Ui.AnswerDialog(() => Button("OnDetectCycleBtn"), d => d.Close())));
	}

	[Fact]
	public void RotatingOrMovingAGroupsMainNodeCarriesWhatIsAttached()
	{
		Choose("Rotation");
		ShapeNode turned = Shape("Turn me"), label = Shape("label");
		Ui.Click(view, MouseButtons.Left, Center(turned));
		RectangleF r = turned.Bounds;
		// The rotation handle sits above the top centre, and the test grabs it 18 pixels above the
		// top edge.
		Point handle = view.DocToClient(new PointF(r.X + r.Width / 2, r.Y));
		handle.Y -= 18;
		// Dragging the handle to the right of the node turns the group a quarter turn clockwise.
		// The node's bounds stay the same, and the label below moves to the left side, level with
		// the centre.
		Ui.Drag(view, handle, Ui.Px(r.Right + 20, r.Y + r.Height / 2));
		Assert.Equal(r, turned.Bounds);
		Assert.Equal(r.Y + r.Height / 2, label.Bounds.Y + label.Bounds.Height / 2, 1);
		Assert.True(label.Bounds.X + label.Bounds.Width / 2 < r.X + r.Width / 2 - 10, "the label below turns to the left side");

		Choose("Grouping");
		ShapeNode main = Shape("Main");
		// The carried nodes are those whose master group has Main as its main item.
		DiagramNode[] carried = diagram.Nodes.Where(n => n != main && n.MasterGroup != null && n.MasterGroup.MainItem == main).ToArray();
		Assert.Equal(3, carried.Length);
		ShapeNode onLink = Shape("on link");
		float linkY = onLink.Bounds.Y;
		RectangleF[] before = carried.Select(n => n.Bounds).ToArray();
		Ui.Click(view, MouseButtons.Left, Center(main));
		// Moving Main 15 down moves each carried node 15 down as well, and the node on the link
		// moves with the link.
		Ui.Drag(view, Center(main), Ui.Px(main.Bounds.X + main.Bounds.Width / 2, main.Bounds.Y + main.Bounds.Height / 2 + 15));
		for (int i = 0; i < carried.Length; i++)
			Assert.Equal(before[i].Y + 15, carried[i].Bounds.Y, 0);
		Assert.True(onLink.Bounds.Y > linkY + 5);
	}

	[Fact]
	public void DroppedPicturesListItemsAndImagesBecomeNodesAndOtherDataIsRefused()
	{
		Choose("Drag and drop");
		Image picture = Ui.Field<PictureControl>(form, "_picture1").Image;
		// Dropped at (50,50) with a size of 10 by 25, the node is centred on the drop point: x =
		// 50 − 5 = 45 and y = 50 − 12.5 = 37.5.
		Ui.Drop(view, new ImageDragData(picture, new SizeF(10, 25)), Ui.Px(50, 50));
		ShapeNode dropped = (ShapeNode)diagram.Nodes.Last();
		Assert.Equal(new SizeF(10, 25), dropped.Bounds.Size);
		Assert.Equal(45, dropped.Bounds.X, 1);
		Assert.Equal(37.5, dropped.Bounds.Y, 1);
		Assert.Same(picture, dropped.Image);
		Assert.True(dropped.RotateImage && (dropped.EnabledHandles & AdjustmentHandles.Rotate) != 0);

		Ui.Drop(view, "drag me!", Ui.Px(80, 80));
		Assert.Equal("drag me!", ((ShapeNode)diagram.Nodes.Last()).Text);
		Point at = view.PointToScreen(Ui.Px(100, 100));
		// OnDragDrop takes screen coordinates, hence PointToScreen. The dropped raw bitmap becomes
		// the node's image at its 20 by 10 size.
		Ui.Call(view, "OnDragDrop", new DragEventArgs(new DataObject(DataFormats.Bitmap, new Bitmap(20, 10)), 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy));
		Assert.Equal(new Size(20, 10), ((ShapeNode)diagram.Nodes.Last()).Image.Size);

		// Data holding only an int is refused: the drag-over handler sets the effect to None.
		DragEventArgs refused = new DragEventArgs(new DataObject(42), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy);
		Ui.Call(view, "OnDragOver", refused);
		Assert.Equal(DragDropEffects.None, refused.Effect);
	}

	[Fact]
	public void ComplexShapesShowEveryShapeWithItsLabelAndOwnerDrawnNodesAreDrawnByTheSample()
	{
		Choose("Complex box shapes");
		// Each library shape yields two nodes: one in that shape and a label whose text is the
		// shape id, grouped with the shape node as main item.
		Assert.Equal(2 * MindFusion.Diagramming.Shape.Shapes.Count, diagram.Nodes.Count);
		foreach (MindFusion.Diagramming.Shape shape in MindFusion.Diagramming.Shape.Shapes)
		{
			ShapeNode label = Shape(shape.Id);
			Assert.Same(shape, ((ShapeNode)label.MasterGroup.MainItem).Shape);
		}

		Choose("Owner-drawn objects");
		List<DrawNodeEventArgs> drawn = new List<DrawNodeEventArgs>();
		Render(drawn);
		// DrawNode fires for Full nodes both with and without shadow, for ShadowOnly nodes only
		// for the shadow, and for Additional nodes only for the body.
		Assert.Equal(new[] { "Additional", "Full", "Full shadow", "ShadowOnly shadow" },
			drawn.Select(e => ((ShapeNode)e.Node).CustomDraw + (e.Shadow ? " shadow" : "")).Distinct().OrderBy(s => s));
		ShapeNode rings = diagram.Nodes.Cast<ShapeNode>().First(n => n.CustomDraw == CustomDraw.Full && n.Shape == Shapes.Ellipse);
		Assert.True(Red(rings, 1.5f) < 128);
	}

	[Fact]
	public void NetworkSamplesClearTheSelectionOnRightClickAndPlaceDevicesWithTheirLabels()
	{
		Choose("Ready diagram");
		Assert.NotEmpty(diagram.Links);
		diagram.Nodes[0].Selected = true;
		// A right click at (200,95) on the view empties the selection.
		Ui.Click(view, MouseButtons.Right, Ui.Px(200, 95));
		Assert.Empty(diagram.Selection.Items);

		Choose("NetSample");
		// Item 1 of the objects combo places a device with a picture. With the text box checked
		// and filled, a click adds the device plus a label node attached to it.
		Ui.Field<ComboBox>(form, "_objectsCombo").SelectedIndex = 1;
		Ui.Field<CheckBox>(form, "_textCheck").Checked = true;
		Ui.Field<TextBox>(form, "_textEdit").Text = "Printer";
		Ui.Click(view, MouseButtons.Left, Ui.Px(50, 50));
		ShapeNode device = (ShapeNode)diagram.Nodes[0];
		Assert.NotNull(device.Image);
		Assert.Equal("Printer", ((ShapeNode)diagram.Nodes[1]).Text);
		Assert.Same(device, diagram.Nodes[1].MasterGroup.MainItem);
		Ui.Field<TextBox>(form, "_textEdit").Text = "";
		// With the text empty, the second click adds a device without a label, making three nodes
		// rather than four.
		Ui.Click(view, MouseButtons.Left, Ui.Px(100, 50));
		Assert.Equal(3, diagram.Nodes.Count);
	}

	[Fact]
	public void VisualXmlShowsTheSampleRefusesBadFilesAndCollapsingHidesTheBranch()
	{
		Choose("Visual XML sample");
		Button("ShowSampleBtn");
		// The first five nodes are the document, its root element, a child, a grandchild and the
		// text content, in diagram order.
		Assert.Equal(new[] { "xml", "people", "person", "name", "Anna Smith" }, diagram.Nodes.Take(5).Cast<ShapeNode>().Select(n => n.Text));
		int count = diagram.Nodes.Count;

		string bad = Ui.TempFile(".xml");
		System.IO.File.WriteAllText(bad, "<people><person></people>");
		// The malformed file is chosen in the open dialog and the error message box is closed. The
		// diagram is left as it was.
		Form refused = Ui.AnswerDialog(() => Button("OnLoadXMLBtn"), d => Ui.ChooseFile(d, bad), d => d.Close());
		Assert.Equal("Unable to load the specified XML document!", GetMessage(refused));
		Assert.Equal(count, diagram.Nodes.Count);

		ShapeNode person = Shape("person");
		RectangleF r = person.Bounds;
		// A click near person's bottom-right corner collapses it and hides four nodes of its
		// branch. The same click again expands it.
		Ui.Click(view, MouseButtons.Left, Ui.Px(r.Right - 1, r.Bottom - 1));
		Assert.Equal(count - 4, diagram.Nodes.Count(n => n.Visible));
		Ui.Click(view, MouseButtons.Left, Ui.Px(person.Bounds.Right - 1, person.Bounds.Bottom - 1));
		Assert.Equal(count, diagram.Nodes.Count(n => n.Visible));
	}

	[Fact]
	public void OverviewNodesAreDrawnWithTheirImagesAndTheSamplesShadow()
	{
		Choose("Overview");
		Assert.All(diagram.Nodes.Cast<ShapeNode>(), n => Assert.NotNull(n.Image));
		List<DrawNodeEventArgs> drawn = new List<DrawNodeEventArgs>();
		Render(drawn);
		// Each node is drawn twice, once for its shadow and once for itself, so the number of
		// distinct pairs is twice the node count.
		Assert.Equal(2 * diagram.Nodes.Count, drawn.Select(e => Tuple.Create(e.Node, e.Shadow)).Distinct().Count());
	}
}
