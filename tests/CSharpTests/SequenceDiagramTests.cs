/*
 * Tests the sequence diagram sample. Objects dropped from the shape list take slots along the top,
 * and messages dropped near a lifeline line up on it. DropMessage drops a message, sets the text
 * of the editor that appears to "call", and returns the new node. The Round helpers reduce bounds
 * and link points to whole units so that positions reached by mouse input compare exactly.
 * ListShape picks a shape from the list box by its display name. Each test works in a new window,
 * which Dispose closes.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using SequenceDiagram;
using Xunit;

public class SequenceDiagramTests : IDisposable
{
	readonly MainForm form = new MainForm();
	readonly Diagram diagram;
	readonly DiagramView view;
	readonly ShapeListBox list;

	public SequenceDiagramTests()
	{
		form.Show();
		Application.DoEvents();
		diagram = Ui.Field<Diagram>(form, "diagram1");
		view = Ui.Field<DiagramView>(form, "diagramView1");
		list = Ui.Field<ShapeListBox>(form, "shapeListBox1");
	}

	public void Dispose()
	{
		form.Close();
	}

	/// <summary>Mouse positions are whole pixels: compare to the nearest unit.</summary>
	static RectangleF Round(RectangleF r)
	{
		return new RectangleF((float)Math.Round(r.X), (float)Math.Round(r.Y), (float)Math.Round(r.Width), (float)Math.Round(r.Height));
	}

	static PointF[] Round(DiagramLink link)
	{
		return link.ControlPoints.Select(p => new PointF((float)Math.Round(p.X), (float)Math.Round(p.Y))).ToArray();
	}

	Shape ListShape(string name)
	{
		// Single fails if two shapes share the name.
		return list.Items.Cast<Shape>().Single(s => s.DisplayName == name);
	}

	/// <summary>Drops a message centred on the point and types its text.</summary>
	ShapeNode DropMessage(float x, float y)
	{
		Ui.Drop(view, ListShape("Message"), Ui.Px(x, y));
		ShapeNode message = (ShapeNode)diagram.Nodes.Last();
		TextBox edit = view.Controls.OfType<TextBox>().Single();
		edit.Text = "call";
		Ui.Key(edit, Keys.Enter);
		return message;
	}

	[Fact]
	public void StartShowsTwoObjectsWithLifelinesAndTheShapeList()
	{
		Assert.Equal(new[] { "Object", "Message" }, list.Items.Cast<Shape>().Select(s => s.DisplayName));
		Assert.Equal(2, diagram.Nodes.Count);
		ShapeNode second = (ShapeNode)diagram.Nodes[1];
		Assert.Equal("SequenceObject", second.Shape.Id);
		Assert.Equal("Enter Text", second.Text);
		Assert.Equal(new RectangleF(54, 10, 24, 24), second.Bounds);

		using (Bitmap image = new Bitmap(view.Width, view.Height))
		{
			view.DrawToBitmap(image, new Rectangle(Point.Empty, view.Size));
			// The dashed lifeline under the second object at x = 66, on the blue gradient.
			Point line = Ui.Px(66, 100);
			// Scans 20 pixels down from the point, because a single pixel could fall in a gap of
			// the dashed line.
			Assert.Contains(Enumerable.Range(line.Y, 20), y => image.GetPixel(line.X, y).GetBrightness() < 0.3);
			// Near the bottom the background gradient is strongly blue.
			Color bottom = image.GetPixel(600, view.Height - 5);
			Assert.True(bottom.B > 200 && bottom.R < 160, bottom.ToString());
		}
	}

	[Fact]
	public void DroppedObjectTakesTheNextSlotAndIsEdited()
	{
		Ui.Drop(view, ListShape("Object"), Ui.Px(150, 120));
		Assert.Equal(3, diagram.Nodes.Count);
		ShapeNode node = (ShapeNode)diagram.Nodes[2];
		// Although it is dropped far away, the object goes to the next slot: 44 units right of the
		// second object, at the same top of 10.
		Assert.Equal(new RectangleF(98, 10, 24, 24), node.Bounds);
		Assert.False(node.AllowIncomingLinks);
		Assert.Single(view.Controls.OfType<TextBox>());
	}

	[Fact]
	public void DroppedMessageSnapsToTheLifelineAndMovesOnlyVertically()
	{
		ShapeNode message = DropMessage(66, 60);
		// Dropped at 66,60, the 12 by 24 message is centred on the lifeline at 66, spanning 60..72
		// across and 48..72 down.
		Assert.Equal(new RectangleF(60, 48, 12, 24), Round(message.Bounds));
		Assert.Equal("call", message.Text);
		Assert.Empty(view.Controls.OfType<TextBox>());

		// Selected, it moves by its centre handle, only up and down.
		Ui.Click(view, MouseButtons.Left, Ui.Px(66, 50));
		// The drag moves 24 across and 20 down, but only the vertical part counts: X stays 60 and
		// Y goes from 48 to 68.
		Ui.Drag(view, Ui.Px(66, 60), Ui.Px(90, 80));
		Assert.Equal(60, message.Bounds.X, 1);
		Assert.Equal(68, message.Bounds.Y, 0);
		Assert.Equal(AdjustmentHandles.ResizeTopCenter | AdjustmentHandles.ResizeBottomCenter | AdjustmentHandles.Move,
			message.EnabledHandles);

		ShapeNode away = DropMessage(150, 60);
		// Away from any lifeline the message keeps all handles and stays centred on the drop
		// point: 150 - 6 = 138.
		Assert.Equal(AdjustmentHandles.All, away.EnabledHandles);
		Assert.Equal(138, away.Bounds.X, 1);
	}

	[Fact]
	public void LinksAreArrangedBetweenMessages()
	{
		ShapeNode a = DropMessage(22, 60);
		ShapeNode b = DropMessage(66, 70);
		Ui.Drag(view, Ui.Px(22, 60), Ui.Px(66, 70));
		DiagramLink link = diagram.Links.Single();

		// Overlap 58..72: one horizontal segment at 65 from a's right to b's left.
		Assert.Equal(new[] { new PointF(28, 65), new PointF(60, 65) }, Round(link));

		// Moved below a, b is reached by a cascade between side midpoints.
		Ui.Click(view, MouseButtons.Left, Ui.Px(66, 62));
		Ui.Drag(view, Ui.Px(66, 70), Ui.Px(66, 120));
		Assert.Equal(LinkStyle.Cascading, link.Style);
		// b now spans 108..132. The link leaves a's right midpoint at 28,60, bends at 44, halfway
		// to b, and enters b's left midpoint at 60,120.
		Assert.Equal(new[] { new PointF(28, 60), new PointF(44, 60), new PointF(44, 120), new PointF(60, 120) }, Round(link));

		// From a third lifeline back to the first, round b: it still leaves and enters sideways.
		Ui.Drop(view, ListShape("Object"), Ui.Px(150, 120));
		Ui.Key(view.Controls.OfType<TextBox>().Single(), Keys.Enter);
		DropMessage(110, 150);
		DropMessage(22, 100);
		Ui.Drag(view, Ui.Px(110, 150), Ui.Px(22, 100));
		PointF[] way = Round(diagram.Links.Last());
		// The first and last segments are horizontal.
		Assert.Equal(way[0].Y, way[1].Y);
		Assert.Equal(way[way.Length - 2].Y, way[way.Length - 1].Y);
		// Rejects any segment whose bounding box overlaps b's rectangle of 60..72 across by
		// 108..132 down.
		for (int i = 1; i < way.Length; i++)
			Assert.False(Math.Max(way[i - 1].X, way[i].X) > 60 && Math.Min(way[i - 1].X, way[i].X) < 72
				&& Math.Max(way[i - 1].Y, way[i].Y) > 108 && Math.Min(way[i - 1].Y, way[i].Y) < 132, "the way crosses b");
	}

	[Fact]
	public void SelfLoopsRepeatsAndLinksToObjectsAreRefused()
	{
		DropMessage(22, 60);
		DropMessage(66, 70);
		// In order: a link from a to itself, the accepted a-to-b link, a repeat of it, a link into
		// the object at 66,20, and a link out of the object at 22,20.
		Ui.Drag(view, Ui.Px(22, 50), Ui.Px(22, 66));
		Ui.Drag(view, Ui.Px(22, 60), Ui.Px(66, 70));
		Ui.Drag(view, Ui.Px(22, 60), Ui.Px(66, 75));
		Ui.Drag(view, Ui.Px(22, 60), Ui.Px(66, 20));
		Ui.Drag(view, Ui.Px(22, 20), Ui.Px(66, 70));
		Assert.Single(diagram.Links);
	}

	[Fact]
	public void DelDeletesTheSelectionRightButtonSelectsMiddleDoesNothing()
	{
		ShapeNode message = DropMessage(22, 60);
		Ui.Click(view, MouseButtons.Left, Ui.Px(150, 150));
		// A left click on empty space leaves the message unselected, and a middle click on it
		// changes nothing.
		Assert.DoesNotContain(message, diagram.Selection.Items);
		Ui.Click(view, MouseButtons.Middle, Ui.Px(22, 60));
		Assert.DoesNotContain(message, diagram.Selection.Items);
		Ui.Click(view, MouseButtons.Right, Ui.Px(22, 60));
		Assert.Contains(message, diagram.Selection.Items);
		Ui.Key(view, Keys.Delete);
		Assert.DoesNotContain(message, diagram.Nodes);
		Assert.Equal(2, diagram.Nodes.Count);

		// A deleted object leaves its slot to the next one dropped.
		Ui.Click(view, MouseButtons.Right, Ui.Px(66, 20));
		Ui.Key(view, Keys.Delete);
		Ui.Drop(view, ListShape("Object"), Ui.Px(150, 120));
		// The deleted second object's slot at 54,10 is taken by the next object dropped.
		Assert.Equal(new RectangleF(54, 10, 24, 24), diagram.Nodes.Last().Bounds);
	}
}
