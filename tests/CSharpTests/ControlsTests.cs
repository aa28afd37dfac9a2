/*
 * Drives the sample's main form through its toolbar, diagram view, ruler and overview window, and
 * checks what each gesture leaves in the diagram or on screen. Each test gets a new form. The
 * constructor shows it and pumps messages once before taking its controls by field name, and
 * Dispose, which xUnit calls after every test, closes it. Picture renders a control to a bitmap so
 * that colours and changes can be checked pixel by pixel.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Controls;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using Xunit;

public class ControlsTests : IDisposable
{
	readonly MainForm form = new MainForm();
	readonly Diagram diagram;
	readonly DiagramView view;
	readonly ShapeToolBar toolbar;
	readonly OverviewForm overview;

	public ControlsTests()
	{
		form.Show();
		Application.DoEvents();
		diagram = Ui.Field<Diagram>(form, "diagram");
		view = Ui.Field<DiagramView>(form, "diagramView");
		toolbar = Ui.Field<ShapeToolBar>(form, "shapeToolBar1");
		overview = Ui.Field<OverviewForm>(form, "_overviewForm");
	}

	public void Dispose()
	{
		form.Close();
	}

	static Bitmap Picture(Control control)
	{
		Bitmap image = new Bitmap(control.Width, control.Height);
		control.DrawToBitmap(image, new Rectangle(Point.Empty, control.Size));
		return image;
	}

	ToolBarButton Button(string shape)
	{
		// Single fails if no button, or more than one, has this tooltip, so each shape id must
		// appear exactly once on the toolbar.
		return toolbar.Buttons.Cast<ToolBarButton>().Single(b => b.ToolTipText == shape);
	}

	[Fact]
	public void StartShowsToolbarRulerNodeAndOverview()
	{
		// The toolbar has one button per library shape, in the library's order, with the shape id
		// as its tooltip.
		Assert.Equal(Shape.Shapes.Select(s => s.Id), toolbar.Buttons.Cast<ToolBarButton>().Select(b => b.ToolTipText));
		Assert.Same(Ui.Field<Ruler>(form, "ruler"), view.Parent);
		// Single also proves that the diagram starts with exactly one node.
		ShapeNode node = (ShapeNode)diagram.Nodes.Single();
		Assert.True(node.EnableStyledText);
		Assert.Empty(diagram.Selection.Items);
		Assert.True(overview.Visible);
		Assert.Same(form, overview.Owner);
		using (Bitmap picture = Picture(overview))
		{
			// Collects every pixel's colour from the rendered overview. Red and light blue must
			// both be among them.
			var colours = Enumerable.Range(0, picture.Width).SelectMany(x => Enumerable.Range(0, picture.Height)
				.Select(y => picture.GetPixel(x, y).ToArgb())).ToList();
			Assert.Contains(Color.Red.ToArgb(), colours);
			Assert.Contains(Color.LightBlue.ToArgb(), colours);
		}
	}

	[Fact]
	public void ClickedShapeIsTakenByNodesDrawnLater()
	{
		// Calling the protected click handler directly acts as a user's click on the Ellipse
		// button.
		Ui.Call(toolbar, "OnButtonClick", new ToolBarButtonClickEventArgs(Button("Ellipse")));
		// Ui.Px takes diagram coordinates, as the centre check in the drop test shows. This drag
		// draws a node on empty space.
		Ui.Drag(view, Ui.Px(20, 60), Ui.Px(50, 80));
		Assert.Equal("Ellipse", ((ShapeNode)diagram.Nodes.Last()).Shape.Id);
		// The first node keeps its rectangle, so the chosen shape affects only nodes drawn
		// afterwards.
		Assert.Equal("Rectangle", ((ShapeNode)diagram.Nodes[0]).Shape.Id);
	}

	[Fact]
	public void ShapeDroppedFromTheToolbarBecomesANode()
	{
		Ui.Drop(view, Button("Star").Tag, Ui.Px(60, 70));
		ShapeNode node = (ShapeNode)diagram.Nodes.Last();
		Assert.Equal("Star", node.Shape.Id);
		// The drop point becomes the node's centre. Precision 0 compares the two values rounded to
		// whole units.
		Assert.Equal(60, node.Bounds.X + node.Bounds.Width / 2, 0);
	}

	[Fact]
	public void LinksAreDrawnAndNodesMovedAndResizedByHandles()
	{
		// The first drag, on empty space, draws a second node from (20,60) to (40,80). The next
		// drag starts on the first node and ends in the new one, which draws a link.
		Ui.Drag(view, Ui.Px(20, 60), Ui.Px(40, 80));
		DiagramNode second = diagram.Nodes.Last();
		Ui.Drag(view, Ui.Px(50, 30), Ui.Px(30, 70));
		Assert.Same(second, diagram.Links.Single().Destination);

		// The click selects the new node so that its handles appear. Dragging its bottom-right
		// corner from (40,80) to (50,90) grows it from 20 by 20 to 30 by 30.
		Ui.Click(view, MouseButtons.Left, Ui.Px(30, 70));
		Ui.Drag(view, Ui.Px(40, 80), Ui.Px(50, 90));
		Assert.Equal(new SizeF(30, 30), Size.Round(second.Bounds.Size));
		// A drag from inside the node moves it 10 to the right, so its left edge goes from 20 to
		// 30.
		Ui.Drag(view, Ui.Px(35, 75), Ui.Px(45, 75));
		Assert.Equal(30, second.Bounds.X, 0);
	}

	[Fact]
	public void OverviewFrameAndViewScrollTogetherWithTheRulers()
	{
		Ruler ruler = Ui.Field<Ruler>(form, "ruler");
		Bitmap before = Picture(ruler);
		// Dragging in the overview from (5,5) to (25,45) moves the frame and scrolls the view with
		// it. A scrolled view has a negative AutoScrollPosition.
		Ui.Call(overview, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
		Ui.Call(overview, "OnMouseMove", new MouseEventArgs(MouseButtons.Left, 0, 25, 45, 0));
		Ui.Call(overview, "OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, 25, 45, 0));
		Assert.True(view.AutoScrollPosition.X < 0 && view.AutoScrollPosition.Y < 0);
		Application.DoEvents();
		Bitmap after = Picture(ruler);
		// At least one pixel in the ruler's top 18 rows must differ from the picture taken before
		// the scroll.
		Assert.Contains(Enumerable.Range(0, ruler.Width), x =>
			Enumerable.Range(0, 18).Any(y => before.GetPixel(x, y) != after.GetPixel(x, y)));

		// Scrolled back, the frame returns to the overview's corner.
		view.AutoScrollPosition = Point.Empty;
		// The pixel at (0,20) lies on the frame's left edge once the frame is back in the corner.
		using (Bitmap picture = Picture(overview))
			Assert.Equal(Color.Red.ToArgb(), picture.GetPixel(0, 20).ToArgb());
	}
}
