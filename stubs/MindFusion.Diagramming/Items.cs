// Stand-in for the diagramming library's items: the base item, nodes with bounds that
// carry their attached nodes along, and shape nodes that draw a Shape with text.
using System.Collections.Generic;
using System.Linq;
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

	public abstract partial class DiagramItem
	{
		public bool Locked { get; set; }

		/// <summary>Any object of the caller's; saved with the diagram when it is serializable.</summary>
		public object Tag { get; set; }

		internal Diagram Parent { get; set; }

		/// <summary>The group whose main item this is, if any.</summary>
		public Group SubordinateGroup
		{
			get { return subordinateGroup; }
		}

		internal Group subordinateGroup;

		/// <summary>Hidden items are neither drawn nor hit by the mouse.</summary>
		public bool Visible
		{
			get { return visible; }
			set { visible = value; Repaint(); }
		}

		private bool visible = true;

		/// <summary>The item's place in the drawing order, 0 at the bottom.</summary>
		public int ZIndex
		{
			get { return Parent == null ? 0 : Parent.Items.IndexOf(this); }
			set
			{
				if (Parent != null)
					Parent.Items.Move(this, value);
			}
		}

		internal void Repaint()
		{
			if (Parent != null)
				Parent.Invalidate();
		}

		/// <summary>Selected items show handles in the view; one selected here becomes the
		/// active item.</summary>
		public bool Selected
		{
			get { return selected; }
			set
			{
				selected = value;
				if (value && Parent != null)
					Parent.ActiveItem = this;
				Repaint();
			}
		}

		internal bool selected;

		internal abstract RectangleF GetBounds();

		internal virtual bool HitTest(PointF point)
		{
			return GetBounds().Contains(point);
		}

		internal abstract void Draw(Canvas canvas, RenderOptions options);
	}

	public abstract partial class DiagramNode : DiagramItem
	{
		public MindFusion.Drawing.Pen Pen
		{
			get { return pen; }
			set { pen = value; Repaint(); }
		}

		private MindFusion.Drawing.Pen pen = new MindFusion.Drawing.Pen(Color.Black);

		public RectangleF Bounds
		{
			get { return bounds; }
			set
			{
				bounds = value;
				if (subordinateGroup != null)
					subordinateGroup.Update();
				foreach (DiagramLink link in links)
					link.UpdateEnds();
				Repaint();
			}
		}

		/// <summary>Attaches this node to the given point of another node, which
		/// carries it along when it moves.</summary>
		public void AttachTo(DiagramNode node, AttachToNode attachTo)
		{
			Group group = node.SubordinateGroup ?? node.Parent.Factory.CreateGroup(node);
			group.Attach(this, attachTo);
		}

		/// <summary>The group this node is attached to, if any.</summary>
		public Group MasterGroup
		{
			get { return Parent == null ? null : Parent.Groups.FirstOrDefault(g => g.AttachedNodes.Contains(this)); }
		}

		public MindFusion.Drawing.Brush Brush { get; set; }

		public Font Font { get; set; }

		public bool AllowIncomingLinks { get; set; } = true;
		public bool AllowOutgoingLinks { get; set; } = true;
		public HandlesStyle HandlesStyle { get; set; }

		/// <summary>The handles by which the user may resize or move the node.</summary>
		public AdjustmentHandles EnabledHandles { get; set; } = AdjustmentHandles.All;

		/// <summary>Where links end on the node; null for the side facing the other end.</summary>
		public AnchorPattern AnchorPattern { get; set; }

		public NodeConstraints Constraints
		{
			get { return constraints; }
		}

		/// <summary>How far the shadow falls from the node.</summary>
		internal virtual SizeF ShadowOffset
		{
			get { return new SizeF(Parent.ShadowOffsetX, Parent.ShadowOffsetY); }
		}

		/// <summary>The colour of the node's shadow; Color.Empty takes the diagram's.</summary>
		public Color ShadowColor { get; set; }

		internal override RectangleF GetBounds()
		{
			return bounds;
		}

		/// <summary>Draws the shadow, fill and outline of the given outline path.</summary>
		internal void DrawFrame(Canvas canvas, RenderOptions options, GraphicsPath path)
		{
			Color shadow = ShadowColor.IsEmpty ? Parent.ShadowColor : ShadowColor;
			IEffectsProvider effects = Parent.EffectsProvider;
			if (options.Shadows && shadow.A > 0 && Parent.ShadowsStyle != ShadowsStyle.None)
			{
				using (GraphicsPath offset = (GraphicsPath)path.Clone())
				{
					offset.Transform(new Matrix(1, 0, 0, 1, ShadowOffset.Width, ShadowOffset.Height));
					if (Parent.EnableShadowEffects && effects != null)
						canvas.DrawCustom(offset.GetBounds(), g => effects.DrawShadow(g, offset, shadow));
					else
						canvas.FillPath(shadow, offset);
				}
			}
			if (options.Interior && Brush != null)
				canvas.FillPath(Brush, path);
			if (options.Interior && Parent.EnableEmbossEffects && effects != null)
				canvas.DrawCustom(path.GetBounds(), g => effects.DrawEmboss(g, path));
			canvas.DrawPath(Pen, path);
		}

		public DiagramLinkCollection OutgoingLinks
		{
			get { return Links(link => link.Origin == this); }
		}

		public DiagramLinkCollection IncomingLinks
		{
			get { return Links(link => link.Destination == this); }
		}

		private DiagramLinkCollection Links(System.Predicate<DiagramLink> match)
		{
			DiagramLinkCollection result = new DiagramLinkCollection();
			foreach (DiagramLink link in links.FindAll(match))
				result.Add(link);
			return result;
		}

		/// <summary>The links that start or end at this node.</summary>
		internal List<DiagramLink> links = new List<DiagramLink>();

		/// <summary>Whether what the node leads to is shown, as its expander button says.</summary>
		internal bool expanded = true;
		private RectangleF bounds;
		private NodeConstraints constraints = new NodeConstraints();
	}

	public class NodeConstraints
	{
		/// <summary>The only direction in which the user may move the node.</summary>
		public DirectionConstraint MoveDirection { get; set; }
	}

	public partial class ShapeNode : DiagramNode
	{
		public ShapeNode(Diagram diagram)
		{
			Shape = diagram.DefaultShape;
			Brush = diagram.ShapeBrush;
			Pen = new MindFusion.Drawing.Pen(diagram.ShapePen.Color);
			Font = diagram.Font;
			CustomDraw = diagram.ShapeCustomDraw;
			ShadowOffsetX = diagram.ShadowOffsetX;
			ShadowOffsetY = diagram.ShadowOffsetY;
		}

		/// <summary>What the diagram's DrawNode handlers draw for this node.</summary>
		public CustomDraw CustomDraw { get; set; }

		public float ShadowOffsetX { get; set; }
		public float ShadowOffsetY { get; set; }

		internal override SizeF ShadowOffset
		{
			get { return new SizeF(ShadowOffsetX, ShadowOffsetY); }
		}

		/// <summary>Shown by the view when the mouse rests on the node.</summary>
		public string ToolTip { get; set; } = "";

		/// <summary>Whether the image and the text turn with the node's rotation; the
		/// stand-in turns the outline only.</summary>
		public bool RotateImage { get; set; }
		public bool RotateText { get; set; }

		/// <summary>The angle in degrees the user turned the node by with its rotation handle.</summary>
		internal float Angle { get; private set; }

		/// <summary>Turns the node about its centre; what is attached to it turns along.</summary>
		internal void Rotate(float angle)
		{
			Angle = angle;
			if (subordinateGroup != null)
				subordinateGroup.Update();
			Repaint();
		}

		/// <summary>The path turned by the node's angle about its centre.</summary>
		internal GraphicsPath Turned(GraphicsPath path)
		{
			if (Angle != 0)
				using (Matrix turn = new Matrix())
				{
					turn.RotateAt(Angle, new PointF(Bounds.X + Bounds.Width / 2, Bounds.Y + Bounds.Height / 2));
					path.Transform(turn);
				}
			return path;
		}

		/// <summary>Sizes the node to its image at the image's size in millimetres, keeping
		/// its top left corner.</summary>
		public void ResizeToFitImage()
		{
			if (image == null)
				return;
			SizeF size = Diagram.ImageSize(image);
			Bounds = new RectangleF(Bounds.Location, size);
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

		public Color TextColor { get; set; } = Color.Black;

		/// <summary>How the text is aligned in the node; centred by default.</summary>
		public StringFormat TextFormat { get; set; } = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };

		/// <summary>When set, the tags in Text are read as formatting.</summary>
		public bool EnableStyledText { get; set; }

		/// <summary>Lays the text out within the shape's outline.</summary>
		public bool PolygonalTextLayout { get; set; }

		/// <summary>A transparent node draws only its text: no fill, outline or shadow.</summary>
		public bool Transparent { get; set; }

		/// <summary>Drawn over the fill, fitted into the bounds unless ImageAlign says otherwise.</summary>
		public Image Image
		{
			get { return image; }
			set { image = value; Repaint(); }
		}

		public MindFusion.Drawing.ImageAlign ImageAlign { get; set; } = MindFusion.Drawing.ImageAlign.Fit;

		/// <summary>The colour of the outline, kept in Pen.</summary>
		public Color FrameColor
		{
			get { return Pen.Color; }
			set { Pen = new MindFusion.Drawing.Pen(value); Repaint(); }
		}

		/// <summary>The colour of the fill, kept in Brush as a solid brush.</summary>
		public Color FillColor
		{
			get
			{
				MindFusion.Drawing.SolidBrush brush = Brush as MindFusion.Drawing.SolidBrush;
				return brush != null ? brush.Color : Color.Empty;
			}
			set { Brush = new MindFusion.Drawing.SolidBrush(value); Repaint(); }
		}

		internal override void Draw(Canvas canvas, RenderOptions options)
		{
			if (CustomDraw == CustomDraw.Full)
			{
				if (options.Shadows && Parent.ShadowsStyle != ShadowsStyle.None)
					Parent.RaiseDrawNode(canvas, this, true);
				Parent.RaiseDrawNode(canvas, this, false);
				return;
			}
			if (CustomDraw == CustomDraw.ShadowOnly && options.Shadows)
				Parent.RaiseDrawNode(canvas, this, true);
			if (!Transparent)
			{
				using (GraphicsPath path = Turned(Shape.CreatePath(Bounds)))
					DrawFrame(canvas, options, path);
				using (GraphicsPath decorations = Shape.CreateDecorationPath(Bounds))
					if (decorations != null)
						canvas.DrawPath(Pen.Color, Turned(decorations));
			}
			if (image != null)
				Diagram.DrawImage(canvas, image, Bounds, ImageAlign);
			if (!string.IsNullOrEmpty(text))
				canvas.DrawText(text, EnableStyledText, Font, TextColor, PolygonalTextLayout ? InnerRect() : Shape.GetTextRect(Bounds), TextFormat);
			if (CustomDraw == CustomDraw.Additional)
				Parent.RaiseDrawNode(canvas, this, false);
		}

		/// <summary>The largest rectangle centred in the bounds whose corners lie inside
		/// the shape's outline.</summary>
		private RectangleF InnerRect()
		{
			RectangleF r = Bounds;
			float dx = r.Width / 40, dy = r.Height / 40;
			using (GraphicsPath path = Shape.CreatePath(Bounds))
			{
				do
					r.Inflate(-dx, -dy);
				while (r.Width > 2 * dx && !(path.IsVisible(r.Left, r.Top) && path.IsVisible(r.Right, r.Top)
					&& path.IsVisible(r.Left, r.Bottom) && path.IsVisible(r.Right, r.Bottom)));
			}
			return r;
		}

		private Shape shape;
		private string text = "";
		private Image image;
	}
}
