// Stand-in for the diagramming library's document: the Diagram holds the items and the
// defaults new items take, fits its bounds to them and draws them in diagram units
// (millimetres) or into an image; the Factory creates items into it.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using MindFusion.Drawing;

namespace MindFusion.Diagramming
{
	/// <summary>What a drawing of the diagram includes.</summary>
	internal class RenderOptions
	{
		public bool Background = true;
		public bool Interior = true;
		public bool Shadows = true;
	}

	public partial class Diagram
	{
		public Diagram()
		{
			factory = new Factory(this);
			selection = new Selection(this);
			items.owner = nodes.owner = links.owner = this;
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
		public bool AllowSelfLoops { get; set; } = true;
		public Image BackgroundImage { get; set; }
		public CellFrameStyle CellFrameStyle { get; set; }
		public Color DisabledHandlesColor { get; set; } = Color.LightGray;
		public bool ShowDisabledHandles { get; set; } = true;
		public bool DynamicLinks { get; set; }
		public float ShadowOffsetX { get; set; } = 1;
		public float ShadowOffsetY { get; set; } = 1;
		public ShadowsStyle ShadowsStyle { get; set; }
		public HandlesStyle ShapeHandlesStyle { get; set; }
		public HandlesStyle TableHandlesStyle { get; set; }
		public SnapToAnchor SnapToAnchor { get; set; }

		/// <summary>The look of the links drawn from now on.</summary>
		public MindFusion.Drawing.Brush LinkBrush { get; set; } = new MindFusion.Drawing.SolidBrush(Color.Black);
		public ArrowHead LinkHeadShape { get; set; }
		public LinkStyle LinkStyle { get; set; }
		public short LinkSegments { get; set; } = 1;
		public Orientation LinkCascadeOrientation { get; set; }

		/// <summary>What the tables created from now on start with.</summary>
		public MindFusion.Drawing.Brush TableBrush { get; set; } = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
		public string TableCaption { get; set; } = "Table";
		public float TableCaptionHeight { get; set; } = 5;
		public int TableColumnCount { get; set; } = 2;
		public int TableRowCount { get; set; } = 4;
		public float TableRowHeight { get; set; } = 6;
		public TableConnectionStyle TableConnectionStyle { get; set; }

		/// <summary>Set by every change to the diagram, cleared by saving or loading it.</summary>
		public bool Dirty { get; set; }
		public bool AllowLinksRepeat { get; set; } = true;

		/// <summary>Whether the user may add segments to links and move their ends; the
		/// stand-in's view does neither.</summary>
		public bool AllowSplitLinks { get; set; }
		public bool LinkEndsMovable { get; set; }

		public RoutingOptions RoutingOptions
		{
			get { return routingOptions; }
		}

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

		public DiagramLinkCollection Links
		{
			get { return links; }
		}

		public Selection Selection
		{
			get { return selection; }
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
			items.AddItem(item);
			if (item is DiagramNode)
				nodes.AddItem((DiagramNode)item);
			if (item is DiagramLink)
				links.AddItem((DiagramLink)item);
			Invalidate();
		}

		/// <summary>Takes the item out of the diagram, a node with its links.</summary>
		internal void Remove(DiagramItem item)
		{
			DiagramNode node = item as DiagramNode;
			if (node != null)
				foreach (DiagramLink link in node.links.ToArray())
					Remove(link);
			DiagramLink l = item as DiagramLink;
			if (l != null)
			{
				l.Origin.links.Remove(l);
				l.Destination.links.Remove(l);
				links.RemoveItem(l);
			}
			if (node != null)
				nodes.RemoveItem(node);
			items.RemoveItem(item);
			item.Parent = null;
			Invalidate();
			if (l != null && LinkDeleted != null)
				LinkDeleted(this, new LinkEventArgs(l));
		}

		/// <summary>Whether the user may draw a link between the nodes.</summary>
		internal bool CanLink(DiagramNode origin, DiagramNode destination)
		{
			if (!origin.AllowOutgoingLinks || !destination.AllowIncomingLinks)
				return false;
			if (origin == destination)
				return AllowSelfLoops;
			if (!AllowLinksRepeat)
				foreach (DiagramLink link in links)
					if (link.Origin == origin && link.Destination == destination)
						return false;
			return true;
		}

		public bool ShowGrid { get; set; }

		/// <summary>The shape of the shape nodes created from now on.</summary>
		public Shape DefaultShape { get; set; } = Shape.FromId("Rectangle");

		/// <summary>The pen of the shape nodes created from now on.</summary>
		public MindFusion.Drawing.Pen ShapePen { get; set; } = new MindFusion.Drawing.Pen(Color.Black);

		/// <summary>Raised for a node the user draws, before NodeCreated.</summary>
		public event NodeEventHandler InitializeNode;
		public event NodeEventHandler NodeCreated;
		public event NodeEventHandler NodeActivated;
		public event NodeEventHandler NodeClicked;
		public event CellEventHandler CellClicked;
		public event LinkEventHandler LinkDeleted;

		/// <summary>Raised before the user deletes a node or a link; a handler may refuse.</summary>
		public event NodeValidationEventHandler NodeDeleting;
		public event LinkValidationEventHandler LinkDeleting;

		/// <summary>Whether the Deleting handlers let the user delete the item.</summary>
		internal bool ConfirmDelete(DiagramItem item)
		{
			DiagramNode node = item as DiagramNode;
			if (node != null)
			{
				NodeValidationEventArgs e = new NodeValidationEventArgs(node);
				if (NodeDeleting != null)
					NodeDeleting(this, e);
				return !e.Cancel;
			}
			LinkValidationEventArgs l = new LinkValidationEventArgs((DiagramLink)item);
			if (LinkDeleting != null)
				LinkDeleting(this, l);
			return !l.Cancel;
		}

		/// <summary>The first node whose Tag equals the given one, else null.</summary>
		public DiagramNode FindNode(object tag)
		{
			foreach (DiagramNode node in nodes)
				if (Equals(node.Tag, tag))
					return node;
			return null;
		}

		/// <summary>Takes every item out of the diagram.</summary>
		public void ClearAll()
		{
			foreach (DiagramItem item in items.ToArray())
				Remove(item);
		}

		internal void RaiseNodeClicked(DiagramNode node, System.Windows.Forms.MouseButtons button, PointF position)
		{
			if (NodeClicked != null)
				NodeClicked(this, new NodeEventArgs(node, button, position));
			TableNode table = node as TableNode;
			int row = 0, column = 0;
			if (CellClicked != null && table != null && table.CellFromPoint(position, ref row, ref column))
				CellClicked(this, new CellEventArgs(table[column, row]));
		}
		public event NodeEventHandler NodeModified;
		public event LinkEventHandler LinkCreated;

		internal void RaiseNodeCreated(DiagramNode node)
		{
			if (NodeCreated != null)
				NodeCreated(this, new NodeEventArgs(node));
		}

		internal void RaiseInitializeNode(DiagramNode node)
		{
			if (InitializeNode != null)
				InitializeNode(this, new NodeEventArgs(node));
		}

		internal void RaiseNodeModified(DiagramNode node)
		{
			if (NodeModified != null)
				NodeModified(this, new NodeEventArgs(node));
		}

		internal void RaiseLinkCreated(DiagramLink link)
		{
			if (LinkCreated != null)
				LinkCreated(this, new LinkEventArgs(link));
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

		/// <summary>Draws the image in the bounds as the alignment places it, at its size in
		/// millimetres (96 pixels per inch where the image names no resolution) unless it is
		/// stretched or fitted.</summary>
		internal static void DrawImage(Canvas canvas, Image image, RectangleF bounds, ImageAlign align)
		{
			SizeF size = new SizeF(image.Width * 25.4f / (image.HorizontalResolution > 0 ? image.HorizontalResolution : 96),
				image.Height * 25.4f / (image.VerticalResolution > 0 ? image.VerticalResolution : 96));
			switch (align)
			{
				case ImageAlign.Tile:
					for (float x = bounds.Left; x < bounds.Right; x += size.Width)
						for (float y = bounds.Top; y < bounds.Bottom; y += size.Height)
							canvas.DrawImage(image, new RectangleF(new PointF(x, y), size));
					break;
				case ImageAlign.Stretch:
					canvas.DrawImage(image, bounds);
					break;
				case ImageAlign.Fit:
				case ImageAlign.Center:
					if (align == ImageAlign.Fit)
					{
						float scale = Math.Min(bounds.Width / size.Width, bounds.Height / size.Height);
						size = new SizeF(size.Width * scale, size.Height * scale);
					}
					canvas.DrawImage(image, new RectangleF(bounds.X + (bounds.Width - size.Width) / 2,
						bounds.Y + (bounds.Height - size.Height) / 2, size.Width, size.Height));
					break;
				default:
					canvas.DrawImage(image, new RectangleF(bounds.Location, size));
					break;
			}
		}

		/// <summary>The topmost node at the point.</summary>
		internal DiagramNode GetNodeAt(PointF point)
		{
			for (int i = items.Count - 1; i >= 0; i--)
				if (items[i] is DiagramNode && items[i].HitTest(point))
					return (DiagramNode)items[i];
			return null;
		}

		/// <summary>The topmost node at the point, else a link passing through it.</summary>
		internal DiagramItem GetItemAt(PointF point)
		{
			DiagramItem node = GetNodeAt(point);
			if (node != null)
				return node;
			for (int i = links.Count - 1; i >= 0; i--)
				if (links[i].HitTest(point))
					return links[i];
			return null;
		}

		/// <summary>Makes the item the only one selected; null clears the selection. A node
		/// that was not selected before is activated.</summary>
		internal void Select(DiagramItem item)
		{
			bool activated = item is DiagramNode && !item.Selected;
			foreach (DiagramItem i in items)
				i.selected = i == item;
			Repaint();
			if (activated && NodeActivated != null)
				NodeActivated(this, new NodeEventArgs((DiagramNode)item));
		}

		internal event EventHandler Changed;

		/// <summary>Repaints the views of the diagram, which has changed.</summary>
		public void Invalidate()
		{
			Dirty = true;
			Repaint();
		}

		/// <summary>Repaints the views of the diagram.</summary>
		internal void Repaint()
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
			if (BackgroundImage != null)
				DrawImage(canvas, BackgroundImage, bounds, BackgroundImageAlign);
			if (ShowGrid)
				for (float x = bounds.Left; x <= bounds.Right; x += GridSize)
					for (float y = bounds.Top; y <= bounds.Bottom; y += GridSize)
						canvas.FillRectangle(Color.Gray, new RectangleF(x, y, 0.3f, 0.3f));
			if (DrawBackground != null)
				canvas.DrawCustom(bounds, g => DrawBackground(this, new DiagramEventArgs(g)));
			foreach (DiagramItem item in items)
				item.Draw(canvas, options);
		}

		private const float GridSize = 4;

		private RectangleF bounds = new RectangleF(0, 0, 210, 297);
		private Factory factory;
		private DiagramItemCollection items = new DiagramItemCollection();
		private DiagramNodeCollection nodes = new DiagramNodeCollection();
		private DiagramLinkCollection links = new DiagramLinkCollection();
		private RoutingOptions routingOptions = new RoutingOptions();
		private Selection selection;
	}

	/// <summary>The predefined shapes by name.</summary>
	public static class Shapes
	{
		public static Shape Rectangle
		{
			get { return Shape.FromId("Rectangle"); }
		}

		public static Shape Ellipse
		{
			get { return Shape.FromId("Ellipse"); }
		}
	}

	/// <summary>The selected items of a diagram.</summary>
	public class Selection
	{
		public SelectionStyle Style { get; set; }

		internal Selection(Diagram diagram)
		{
			this.diagram = diagram;
		}

		public DiagramItemCollection Items
		{
			get
			{
				DiagramItemCollection selected = new DiagramItemCollection();
				foreach (DiagramItem item in diagram.Items)
					if (item.Selected)
						selected.Add(item);
				return selected;
			}
		}

		private Diagram diagram;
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

		public ShapeNode CreateShapeNode(RectangleF bounds)
		{
			return CreateShapeNode(bounds.X, bounds.Y, bounds.Width, bounds.Height);
		}

		public TableNode CreateTableNode(float x, float y, float width, float height)
		{
			return Add(new TableNode(diagram), x, y, width, height);
		}

		public ContainerNode CreateContainerNode(float x, float y, float width, float height)
		{
			return Add(new ContainerNode(diagram), x, y, width, height);
		}

		internal ControlNode CreateControlNode(RectangleF bounds, System.Windows.Forms.Control control)
		{
			return Add(new ControlNode(diagram, control), bounds.X, bounds.Y, bounds.Width, bounds.Height);
		}

		public DiagramLink CreateDiagramLink(DiagramNode origin, DiagramNode destination)
		{
			DiagramLink link = new DiagramLink(diagram, origin, destination);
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
