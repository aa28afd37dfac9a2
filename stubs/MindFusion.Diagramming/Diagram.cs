// Stand-in for the diagramming library's document: the Diagram holds the items and the
// defaults new items take, fits its bounds to them and draws them in diagram units
// (millimetres) or into an image; the Factory creates items into it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using MindFusion.Drawing;

namespace MindFusion.Diagramming
{
	public enum Behavior
	{
		LinkShapes,
		DrawAndEdit
	}

	public enum RenderTarget
	{
		Printer,
		File
	}

	public enum HyperLinkStyle
	{
		Explicit
	}

	public class DiagramEventArgs : EventArgs
	{
		internal DiagramEventArgs(Graphics graphics)
		{
			this.graphics = graphics;
		}

		/// <summary>Draws in diagram units.</summary>
		public Graphics Graphics
		{
			get { return graphics; }
		}

		private Graphics graphics;
	}

	public delegate void DiagramEventHandler(object sender, DiagramEventArgs e);

	/// <summary>What a drawing of the diagram includes.</summary>
	internal class RenderOptions
	{
		public bool Background = true;
		public bool Interior = true;
		public bool Shadows = true;
	}

	public class DiagramItemCollection : List<DiagramItem>
	{
	}

	public class DiagramNodeCollection : List<DiagramNode>
	{
	}

	public class Diagram
	{
		public Diagram()
		{
			factory = new Factory(this);
		}

		public bool SelectAfterCreate { get; set; } = true;
		public MindFusion.Drawing.Brush BackBrush { get; set; } = new MindFusion.Drawing.SolidBrush(Color.White);
		public MindFusion.Drawing.Brush ShapeBrush { get; set; } = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
		public Color ShadowColor { get; set; } = Color.Gray;
		public Font Font { get; set; } = new Font("Microsoft Sans Serif", 2.9f, GraphicsUnit.World);
		public float ContainerMargin { get; set; }
		public SizeF ContainerMinimumSize { get; set; }
		public ImageAlign BackgroundImageAlign { get; set; }
		public object Interaction { get; set; }

		public RectangleF Bounds
		{
			get { return bounds; }
			set { bounds = value; Invalidate(); }
		}

		public Factory Factory
		{
			get { return factory; }
		}

		public DiagramItemCollection Items
		{
			get { return items; }
		}

		public DiagramNodeCollection Nodes
		{
			get { return nodes; }
		}

		/// <summary>Sets the bounds to those of all nodes, widened by the margin; unless
		/// allowShrink is set, the bounds only grow.</summary>
		public void ResizeToFitItems(float margin, bool allowShrink)
		{
			if (nodes.Count == 0)
				return;
			RectangleF r = nodes[0].Bounds;
			foreach (DiagramNode node in nodes)
				r = RectangleF.Union(r, node.Bounds);
			r.Inflate(margin, margin);
			Bounds = allowShrink ? r : RectangleF.Union(r, bounds);
		}

		internal void Add(DiagramItem item)
		{
			item.Parent = this;
			items.Add(item);
			if (item is DiagramNode)
				nodes.Add((DiagramNode)item);
			Invalidate();
		}

		/// <summary>Raised while the diagram is drawn, over the background and under the items.</summary>
		public event DiagramEventHandler DrawBackground;

		/// <summary>An image of the whole diagram at 96 pixels per inch.</summary>
		public Bitmap CreateImage()
		{
			Bitmap image = Canvas.Rasterize(bounds, 96 / 25.4f, Color.Transparent,
				g => Draw(new GdiCanvas(g), new RenderOptions()));
			image.SetResolution(96, 96);
			return image;
		}

		/// <summary>The topmost node at the point.</summary>
		internal DiagramNode GetNodeAt(PointF point)
		{
			for (int i = items.Count - 1; i >= 0; i--)
				if (items[i] is DiagramNode && items[i].HitTest(point))
					return (DiagramNode)items[i];
			return null;
		}

		/// <summary>Makes the item the only one selected; null clears the selection.</summary>
		internal void Select(DiagramItem item)
		{
			foreach (DiagramItem i in items)
				i.Selected = i == item;
			Invalidate();
		}

		internal event EventHandler Changed;

		internal void Invalidate()
		{
			if (Changed != null)
				Changed(this, EventArgs.Empty);
		}

		/// <summary>Draws the diagram in diagram units.</summary>
		internal void Draw(Canvas canvas, RenderOptions options)
		{
			if (options.Background && BackBrush != null)
				using (GraphicsPath path = new GraphicsPath())
				{
					path.AddRectangle(bounds);
					canvas.FillPath(BackBrush, path);
				}
			if (DrawBackground != null)
				canvas.DrawCustom(bounds, g => DrawBackground(this, new DiagramEventArgs(g)));
			foreach (DiagramItem item in items)
				item.Draw(canvas, options);
		}

		private RectangleF bounds = new RectangleF(0, 0, 210, 297);
		private Factory factory;
		private DiagramItemCollection items = new DiagramItemCollection();
		private DiagramNodeCollection nodes = new DiagramNodeCollection();
	}

	public class Factory
	{
		internal Factory(Diagram diagram)
		{
			this.diagram = diagram;
		}

		public ShapeNode CreateShapeNode(float x, float y, float width, float height)
		{
			return Add(new ShapeNode(diagram), x, y, width, height);
		}

		public TableNode CreateTableNode(float x, float y, float width, float height)
		{
			return Add(new TableNode(diagram), x, y, width, height);
		}

		public ContainerNode CreateContainerNode(float x, float y, float width, float height)
		{
			return Add(new ContainerNode(diagram), x, y, width, height);
		}

		public DiagramLink CreateDiagramLink(DiagramNode origin, DiagramNode destination)
		{
			DiagramLink link = new DiagramLink(origin, destination);
			diagram.Add(link);
			return link;
		}

		private T Add<T>(T node, float x, float y, float width, float height) where T : DiagramNode
		{
			node.Bounds = new RectangleF(x, y, width, height);
			diagram.Add(node);
			return node;
		}

		private Diagram diagram;
	}
}
