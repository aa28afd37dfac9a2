/*
 * Drives each automatic layout sample from the demo's sample tree by setting its panel's controls
 * and firing its layout handler, then checks the geometry of the result on the shared diagram.
 * Shared helpers measure node centres, reject overlapping visible nodes and link segments that
 * pass through unrelated nodes, and confirm that the progress form ran to the end and closed.
 * xUnit builds a new class instance for each test, so each test starts with a newly created
 * MainForm.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FCDemoNET;
using MindFusion.Diagramming;
using Xunit;

/// <summary>The automatic layout samples, each arranged through its panel's handler.</summary>
public partial class FCDemoTests
{
	/// <summary>
	/// Centre of the node's bounds in diagram units, unlike Center, which returns view pixels;
	/// bounds (10, 20, 30, 40) give (25, 40).
	/// </summary>
	static PointF Mid(DiagramNode node)
	{
		RectangleF r = node.Bounds;
		return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2);
	}

	/// <summary>
	/// Checks each unordered pair of visible nodes once; hidden nodes never count as overlapping.
	/// </summary>
	void AssertNoOverlaps()
	{
		DiagramNode[] nodes = diagram.Nodes.Where(n => n.Visible).ToArray();
		for (int i = 0; i < nodes.Length; i++)
			for (int j = i + 1; j < nodes.Length; j++)
			{
				RectangleF a = nodes[i].Bounds;
				// The rectangle is a copy, so shrinking it by 0.01 per side leaves the node alone
				// and lets overlaps smaller than that pass.
				a.Inflate(-0.01f, -0.01f);
				Assert.False(a.IntersectsWith(nodes[j].Bounds), "nodes overlap");
			}
	}

	/// <summary>
	/// Tests every segment between consecutive control points of each link against every node
	/// except that link's own origin and destination, using Crosses.
	/// </summary>
	void AssertNoLinkCrossesANode()
	{
		foreach (DiagramLink link in diagram.Links)
			foreach (DiagramNode node in diagram.Nodes.Where(n => n != link.Origin && n != link.Destination))
				for (int i = 1; i < link.ControlPoints.Count; i++)
					Assert.False(Crosses(link.ControlPoints[i - 1], link.ControlPoints[i], node.Bounds), "a link crosses a node");
	}

	void SetText(string box, string text)
	{
		Ui.Field<TextBox>(form, box).Text = text;
	}

	/// <summary>The progress form shows the layout's progress while it runs.</summary>
	void AssertProgressShown()
	{
		ProgressForm progress = Ui.Field<ProgressForm>(form, "_progress");
		// A Value equal to a positive Maximum means the bar reached its end; Visible false means
		// the form was closed after the run.
		Assert.True(progress.Maximum > 0 && progress.Value == progress.Maximum);
		Assert.False(progress.Visible);
	}

	[Fact]
	public void TreeLayoutOrdersLevelsByDepthKeepsTheRootAndPlacesSeveralTrees()
	{
		Choose("Tree layout");
		// The non-numeric level spacing must not stop the layout: the loop below expects a gap of
		// exactly 10 between each parent's bottom and its child's top, to three decimals.
		SetText("_levelSpacingEdit", "not a number");
		Button("OnLayoutBtn");
		foreach (DiagramLink link in diagram.Links)
			Assert.Equal(10, link.Destination.Bounds.Top - link.Origin.Bounds.Bottom, 3);
		AssertNoOverlaps();
		// Area of the union of all node bounds, measured again after each layout.
		Func<float> area = () =>
		{
			RectangleF all = diagram.Nodes.Select(n => n.Bounds).Aggregate(RectangleF.Union);
			return all.Width * all.Height;
		};
		Ui.Field<CheckBox>(form, "_minAreaCheck").Checked = true;
		Button("OnLayoutBtn");
		// The area is captured with minimum-area on; with it off, the second tree is stacked below
		// the first and the total area must be strictly larger.
		float minimal = area();
		Ui.Field<CheckBox>(form, "_minAreaCheck").Checked = false;
		Button("OnLayoutBtn");
		Assert.True(Shape("8").Bounds.Top > Shape("7").Bounds.Bottom, "the second tree below the first");
		Assert.True(minimal < area());

		// Direction index 2 is expected to grow the tree left to right, and with keep-root on, the
		// selected node 2 is the root whose centre must not move.
		Ui.Field<ComboBox>(form, "_directionCombo").SelectedIndex = 2;
		Ui.Field<CheckBox>(form, "_keepRootCheck").Checked = true;
		Select("2");
		PointF root = Mid(Shape("2"));
		Button("OnLayoutBtn");
		Assert.Equal(root, Mid(Shape("2")));
		Assert.True(Shape("5").Bounds.Left > Shape("2").Bounds.Right, "left to right from the chosen root");
	}

	[Fact]
	public void BinaryTreeLayoutPutsAnOnlyChildAsTheBalanceSays()
	{
		Choose("Binary Tree layout");
		// Balance index 1 must place the only child, node 7, left of node 4, and index 2 to its
		// right.
		Ui.Field<ComboBox>(form, "_balanceCombo").SelectedIndex = 1;
		Button("_layoutBtn9_Click");
		foreach (DiagramLink link in diagram.Links)
			Assert.True(link.Destination.Bounds.Top > link.Origin.Bounds.Bottom);
		AssertNoOverlaps();
		Assert.True(Mid(Shape("7")).X < Mid(Shape("4")).X, "left-heavy: the only child to the left");
		Ui.Field<ComboBox>(form, "_balanceCombo").SelectedIndex = 2;
		Button("_layoutBtn9_Click");
		Assert.True(Mid(Shape("7")).X > Mid(Shape("4")).X, "right-heavy: the only child to the right");
		AssertProgressShown();
	}

	[Fact]
	public void BigRadialLayoutRingsTheDirectoryTreeAroundItsRootWithCurvedLinks()
	{
		Choose("Big Radial layout");
		// The sample walks "c:\"; on this machine that is a folder of that name in the current one.
		string folder = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Ui.TempFile("")), Guid.NewGuid().ToString("N")), current = Environment.CurrentDirectory;
		foreach (string sub in new[] { "a/x", "a/y", "b", "c/z/deep" })
			System.IO.Directory.CreateDirectory(System.IO.Path.Combine(folder, "c:\\", sub));
		// The finally restores the working directory and deletes the folder tree even if the
		// layout throws, so later tests are unaffected.
		try
		{
			Environment.CurrentDirectory = folder;
			Button("OnLayout3Btn");
		}
		finally
		{
			Environment.CurrentDirectory = current;
			System.IO.Directory.Delete(folder, true);
		}
		// The first node is treated as the root: it must be green, and every direct child must sit
		// at the same distance from it, to two decimals.
		ShapeNode root = (ShapeNode)diagram.Nodes[0];
		Assert.Equal(Color.Green, ((MindFusion.Drawing.SolidBrush)root.Brush).Color);
		Assert.Equal(7, diagram.Nodes.Count);
		float[] distances = root.OutgoingLinks.Cast<DiagramLink>().Select(l =>
		{
			PointF a = Mid(root), b = Mid(l.Destination);
			return (float)Math.Sqrt((a.X - b.X) * (a.X - b.X) + (a.Y - b.Y) * (a.Y - b.Y));
		}).ToArray();
		Assert.All(distances, d => Assert.Equal(distances[0], d, 2));
		Assert.All(diagram.Links, l => Assert.Equal(LinkStyle.Bezier, l.Style));
		// A zoom other than 100 shows that the handler rezoomed the view.
		Assert.NotEqual(100, view.ZoomFactor);
		ShapeNode leaf = (ShapeNode)diagram.Nodes[6];
		// The leaf's centre is converted to client pixels and fed to the view's mouse-move
		// handler; the view's tooltip must then show that node's non-empty ToolTip.
		Ui.Call(view, "OnMouseMove", new MouseEventArgs(MouseButtons.None, 0, view.DocToClient(Mid(leaf)).X, view.DocToClient(Mid(leaf)).Y, 0));
		Assert.Equal(leaf.ToolTip, Ui.Field<ToolTip>(view, "toolTip").GetToolTip(view));
		Assert.NotEmpty(leaf.ToolTip);
	}

	[Fact]
	public void SpringLayoutFallsBackOnBadInputSeparatesTheNodesAndColoursThemByHeight()
	{
		Choose("Spring layout");
		// Nodes of any kind are coloured.
		diagram.Factory.CreateTableNode(0, 0, 20, 20);
		// A non-numeric iteration count and an empty distance must fall back to usable values
		// rather than abort the layout.
		SetText("_iterationsEdit", "many");
		SetText("_nodeDistanceEdit", "");
		Button("OnLayout2Btn");
		AssertNoOverlaps();
		foreach (DiagramLink link in diagram.Links)
		{
			PointF a = Mid(link.Origin), b = Mid(link.Destination);
			// Every pair of linked centres must end up between 5 and 60 units apart.
			Assert.InRange(Math.Sqrt((a.X - b.X) * (a.X - b.X) + (a.Y - b.Y) * (a.Y - b.Y)), 5, 60);
		}
		// The highest node (smallest Top) must get the colour (0, 200, 120); OrderBy is stable, so
		// ties go to the earlier node.
		DiagramNode top = diagram.Nodes.OrderBy(n => n.Bounds.Top).First();
		Assert.Equal(Color.FromArgb(0, 200, 120), ((MindFusion.Drawing.SolidBrush)top.Brush).Color);
		AssertProgressShown();
	}

	[Fact]
	public void LayeredLayoutPointsEveryLinkOneWayAndColoursThemByPlace()
	{
		Choose("Layered layout");
		Button("OnLayout4Btn");
		foreach (DiagramLink link in diagram.Links)
			Assert.True(link.Destination.Bounds.Top >= link.Origin.Bounds.Bottom + 8 - 0.01f);
		AssertNoOverlaps();
		AssertNoLinkCrossesANode();
		// More than one distinct pen colour shows the links were not all coloured alike.
		Assert.True(diagram.Links.Select(l => l.Pen.Color).Distinct().Count() > 1);

		// Clearing the vertical radio switches to the other orientation; with cascading on, every
		// link must then run left to right in Cascading style.
		Ui.Field<RadioButton>(form, "_verticalRadio").Checked = false;
		Ui.Field<CheckBox>(form, "_cascadingLinksCheck").Checked = true;
		Button("OnLayout4Btn");
		foreach (DiagramLink link in diagram.Links)
		{
			Assert.True(link.Destination.Bounds.Left > link.Origin.Bounds.Right);
			Assert.Equal(LinkStyle.Cascading, link.Style);
		}
		AssertNoLinkCrossesANode();
		AssertProgressShown();
	}

	[Fact]
	public void GridLayoutPutsTheNodesOnTheGridOfTheChosenSize()
	{
		Choose("Grid layout");
		// The grid size of 30 must be used while the invalid iteration count falls back.
		SetText("_gridSizeEdit", "30");
		SetText("_iterationsEdit2", "x");
		Button("OnLayout5Btn");
		foreach (DiagramNode node in diagram.Nodes)
		{
			PointF c = Mid(node);
			// For divisor 30, IEEERemainder lies in [-15, 15], so a centre at 59.9999 gives about
			// -0.0001 and passes the 3-decimal check, where % would give 29.9999.
			Assert.Equal(0, Math.IEEERemainder(c.X, 30), 3);
			Assert.Equal(0, Math.IEEERemainder(c.Y, 30), 3);
		}
		AssertNoOverlaps();
		AssertProgressShown();
	}

	[Fact]
	public void ClusteredLayoutKeepsEachClusterTogether()
	{
		Choose("Clustered layout");
		Button("OnLayout6Btn");
		// Averages the centres of nodes whose text starts with the prefix; the cast requires every
		// node to be a ShapeNode.
		Func<string, PointF> center = prefix =>
		{
			PointF[] points = diagram.Nodes.Cast<ShapeNode>().Where(n => n.Text.StartsWith(prefix)).Select(Mid).ToArray();
			return new PointF(points.Average(p => p.X), points.Average(p => p.Y));
		};
		PointF a = center("A"), b = center("B");
		// Each node must be nearer its own cluster's mean than the two means are to each other;
		// any node not starting with "A" counts as B.
		double apart = Math.Sqrt((a.X - b.X) * (a.X - b.X) + (a.Y - b.Y) * (a.Y - b.Y));
		foreach (ShapeNode node in diagram.Nodes.Cast<ShapeNode>())
		{
			PointF own = node.Text.StartsWith("A") ? a : b, p = Mid(node);
			Assert.True(Math.Sqrt((own.X - p.X) * (own.X - p.X) + (own.Y - p.Y) * (own.Y - p.Y)) < apart);
		}
		AssertNoOverlaps();
	}

	[Fact]
	public void AnnealingArrangesTheGraphsItsButtonsLoad()
	{
		Choose("Annealing layout");
		// The sample starts empty; its load buttons supply the graphs, graph 3 with nine nodes.
		Assert.Empty(diagram.Nodes);
		Button("OnLoadGraphBtn3");
		Assert.Equal(9, diagram.Nodes.Count);
		Button("OnLayoutBtn7");
		AssertNoOverlaps();
		AssertProgressShown();
		// A second load and layout checks that the arrangement also works for another graph.
		Button("OnLoadGraphBtn1");
		Button("OnLayoutBtn7");
		AssertNoOverlaps();
	}

	[Fact]
	public void OrthogonalLayoutLeavesOnlyHorizontalAndVerticalSegments()
	{
		Choose("Orthogonal layout");
		Button("_layoutBtn8_Click");
		AssertNoOverlaps();
		// Consecutive control points must share X or Y exactly, so every segment is horizontal or
		// vertical.
		foreach (DiagramLink link in diagram.Links)
			for (int i = 1; i < link.ControlPoints.Count; i++)
				Assert.True(link.ControlPoints[i].X == link.ControlPoints[i - 1].X || link.ControlPoints[i].Y == link.ControlPoints[i - 1].Y);
		AssertProgressShown();
	}
}
