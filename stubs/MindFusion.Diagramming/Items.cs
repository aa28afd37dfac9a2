// Stand-in for the diagramming library's items: the base item, nodes with bounds that
// carry their attached nodes along, and shape nodes that draw a Shape with text.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Diagramming
{
	public enum AttachToNode
	{
		TopLeft,
		TopCenter,
		TopRight,
		MiddleRight,
		BottomRight,
		BottomCenter,
		BottomLeft,
		MiddleLeft
	}

	public abstract class DiagramItem
	{
		public bool Locked { get; set; }

		internal Diagram Parent { get; set; }

		internal void Repaint()
		{
			if (Parent != null)
				Parent.Invalidate();
		}

		internal abstract void Draw(Graphics graphics, RenderOptions options);
	}

	public abstract class DiagramNode : DiagramItem
	{
		public MindFusion.Drawing.Pen Pen { get; set; } = new MindFusion.Drawing.Pen(Color.Black);

		public RectangleF Bounds
		{
			get { return bounds; }
			set
			{
				bounds = value;
				if (subordinateGroup != null)
					subordinateGroup.Update();
				Repaint();
			}
		}

		/// <summary>The group of nodes attached to this one, if any.</summary>
		public Group SubordinateGroup
		{
			get { return subordinateGroup; }
		}

		/// <summary>Attaches this node to the given point of another node, which
		/// carries it along when it moves.</summary>
		public void AttachTo(DiagramNode node, AttachToNode attachTo)
		{
			if (node.subordinateGroup == null)
				node.subordinateGroup = new Group(node);
			node.subordinateGroup.Attach(this, attachTo);
		}

		private RectangleF bounds;
		private Group subordinateGroup;
	}

	/// <summary>Nodes attached to a main node, each kept at its offset from a point of
	/// the main node's bounds.</summary>
	public class Group
	{
		internal Group(DiagramNode mainItem)
		{
			this.mainItem = mainItem;
		}

		internal void Attach(DiagramNode node, AttachToNode attachTo)
		{
			PointF point = AnchorPoint(mainItem.Bounds, attachTo);
			attachments.Add(new Attachment
			{
				Node = node,
				AttachTo = attachTo,
				Offset = new SizeF(node.Bounds.X - point.X, node.Bounds.Y - point.Y)
			});
		}

		internal void Update()
		{
			foreach (Attachment a in attachments)
			{
				PointF point = AnchorPoint(mainItem.Bounds, a.AttachTo);
				RectangleF r = a.Node.Bounds;
				a.Node.Bounds = new RectangleF(point + a.Offset, r.Size);
			}
		}

		private static PointF AnchorPoint(RectangleF r, AttachToNode attachTo)
		{
			switch (attachTo)
			{
				case AttachToNode.TopLeft: return new PointF(r.Left, r.Top);
				case AttachToNode.TopCenter: return new PointF(r.Left + r.Width / 2, r.Top);
				case AttachToNode.TopRight: return new PointF(r.Right, r.Top);
				case AttachToNode.MiddleRight: return new PointF(r.Right, r.Top + r.Height / 2);
				case AttachToNode.BottomRight: return new PointF(r.Right, r.Bottom);
				case AttachToNode.BottomCenter: return new PointF(r.Left + r.Width / 2, r.Bottom);
				case AttachToNode.BottomLeft: return new PointF(r.Left, r.Bottom);
				default: return new PointF(r.Left, r.Top + r.Height / 2);
			}
		}

		private class Attachment
		{
			public DiagramNode Node;
			public AttachToNode AttachTo;
			public SizeF Offset;
		}

		private DiagramNode mainItem;
		private List<Attachment> attachments = new List<Attachment>();
	}

	public class ShapeNode : DiagramNode
	{
		internal ShapeNode(Diagram diagram)
		{
			Shape = Shape.FromId("Rectangle");
			Brush = diagram.ShapeBrush;
			Font = diagram.Font;
		}

		public Shape Shape
		{
			get { return shape; }
			set { shape = value; Repaint(); }
		}

		public string Text
		{
			get { return text; }
			set { text = value; Repaint(); }
		}

		/// <summary>A transparent node draws only its text: no fill, outline or shadow.</summary>
		public bool Transparent { get; set; }

		public MindFusion.Drawing.Brush Brush { get; set; }

		public Font Font { get; set; }

		internal override void Draw(Graphics graphics, RenderOptions options)
		{
			if (!Transparent)
			{
				using (GraphicsPath path = Shape.CreatePath(Bounds))
				{
					if (options.Shadows)
					{
						using (GraphicsPath shadow = (GraphicsPath)path.Clone())
						using (System.Drawing.Brush brush = new System.Drawing.SolidBrush(Parent.ShadowColor))
						{
							shadow.Transform(new Matrix(1, 0, 0, 1, 1, 1));
							graphics.FillPath(brush, shadow);
						}
					}
					if (options.Interior && Brush != null)
						using (System.Drawing.Brush brush = Brush.CreateGdiBrush(Bounds))
							graphics.FillPath(brush, path);
					using (System.Drawing.Pen pen = Pen.CreateGdiPen())
						graphics.DrawPath(pen, path);
				}
			}
			if (!string.IsNullOrEmpty(text))
			{
				using (StringFormat format = new StringFormat())
				{
					format.Alignment = StringAlignment.Center;
					format.LineAlignment = StringAlignment.Center;
					graphics.DrawString(text, Font, Brushes.Black, Bounds, format);
				}
			}
		}

		private Shape shape;
		private string text = "";
	}
}
