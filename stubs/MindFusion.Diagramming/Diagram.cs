// Stand-in for the diagramming library's document: the Diagram holds the items and the
// defaults new items take, fits its bounds to them and draws them in diagram units
// (millimetres); the Factory creates items into it.
using System;
using System.Collections.Generic;
using System.Drawing;
using MindFusion.Drawing;

namespace MindFusion.Diagramming
{
	public enum Behavior
	{
		LinkShapes
	}

	public enum RenderTarget
	{
		Printer
	}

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

		internal event EventHandler Changed;

		internal void Invalidate()
		{
			if (Changed != null)
				Changed(this, EventArgs.Empty);
		}

		/// <summary>Draws the diagram in diagram units.</summary>
		internal void Draw(Graphics graphics, RenderOptions options)
		{
			if (options.Background && BackBrush != null)
				using (System.Drawing.Brush brush = BackBrush.CreateGdiBrush(bounds))
					graphics.FillRectangle(brush, bounds);
			foreach (DiagramItem item in items)
				item.Draw(graphics, options);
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
			ShapeNode node = new ShapeNode(diagram);
			node.Bounds = new RectangleF(x, y, width, height);
			diagram.Add(node);
			return node;
		}

		private Diagram diagram;
	}
}
