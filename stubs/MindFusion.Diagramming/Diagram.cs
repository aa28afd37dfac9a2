// Stand-in for the diagramming library's document: the Diagram holds the items and the
// defaults new items take, fits its bounds to them and draws them in diagram units
// (millimetres) or into an image; the Factory creates items into it.
using System;
using System.Collections.Generic;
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

		/// <summary>Whether control nodes draw a picture of their control; a view shows the
		/// live control instead.</summary>
		public bool ControlImages = true;
	}

	/// <summary>Draws the shadow and emboss effects of nodes for a diagram that turns them on,
	/// on a Graphics in diagram units.</summary>
	public interface IEffectsProvider
	{
		void DrawShadow(Graphics graphics, GraphicsPath outline, Color color);
		void DrawEmboss(Graphics graphics, GraphicsPath outline);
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

		/// <summary>What DrawNode handlers draw for the shape nodes created from now on.</summary>
		public CustomDraw ShapeCustomDraw { get; set; }

		/// <summary>Draws the shadows and emboss of nodes where EnableShadowEffects and
		/// EnableEmbossEffects turn them on; without one, shadows are flat.</summary>
		public IEffectsProvider EffectsProvider { get; set; }

		public bool EnableShadowEffects
		{
			get { return shadowEffects; }
			set { shadowEffects = value; Repaint(); }
		}

		public bool EnableEmbossEffects
		{
			get { return embossEffects; }
			set { embossEffects = value; Repaint(); }
		}

		private bool shadowEffects, embossEffects;

		/// <summary>The stand-in is a trial version and says so.</summary>
		public bool IsTrialVersion
		{
			get { return true; }
		}

		/// <summary>The pen of the links created from now on.</summary>
		public MindFusion.Drawing.Pen LinkPen { get; set; } = new MindFusion.Drawing.Pen(Color.Black);

		/// <summary>The unit the diagram's coordinates are in; saved with the diagram. The
		/// stand-in draws in millimetres whatever it says.</summary>
		public GraphicsUnit MeasureUnit { get; set; } = GraphicsUnit.Millimeter;

		/// <summary>Whether nodes with outgoing links show an expander button.</summary>
		public bool NodesExpandable { get; set; }

		/// <summary>Settings the stand-in keeps without acting on them.</summary>
		public RestrictToBounds RestrictItemsToBounds { get; set; }
		public HitTestPriority HitTestPriority { get; set; }

		/// <summary>Whether the bounds grow when the user moves or draws items past them.</summary>
		public AutoResize AutoResize { get; set; }

		/// <summary>Whether links are routed around nodes as they are drawn.</summary>
		public bool RouteLinks { get; set; }

		public void RouteAllLinks()
		{
			foreach (DiagramLink link in links)
				link.Route();
		}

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
		public void ResizeToFitItems(float margin)
		{
			ResizeToFitItems(margin, true);
		}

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
			UndoManager.Record(new Commands.ItemCmd(this, item, false));
		}

		/// <summary>Takes the item out of the diagram, a node with its links.</summary>
		internal void Remove(DiagramItem item)
		{
			Commands.CompositeCmd step = item is DiagramNode ? UndoManager.StartComposite("Remove") : null;
			DiagramNode node = item as DiagramNode;
			if (node != null)
				foreach (DiagramLink link in node.links.ToArray())
					Remove(link);
			if (item.subordinateGroup != null)
				groups.Remove(item.subordinateGroup);
			if (node != null)
				foreach (Group group in groups)
					group.Detach(node);
			if (item == activeItem)
				activeItem = null;
			item.selected = false;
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
			UndoManager.Record(new Commands.ItemCmd(this, item, true));
			if (step != null)
				step.Execute();
			if (l != null && LinkDeleted != null)
				LinkDeleted(this, new LinkEventArgs(l));
			if (node != null && NodeDeleted != null)
				NodeDeleted(this, new NodeEventArgs(node));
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

		public bool ShowGrid
		{
			get { return showGrid; }
			set { showGrid = value; Repaint(); }
		}

		private bool showGrid;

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
		public event NodeEventHandler NodeDeleted;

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
			bool selected = activeItem != null || items.Any(i => i.selected);
			UndoManager.Replay(() =>
			{
				foreach (DiagramItem item in items.ToArray())
					Remove(item);
			});
			UndoManager.History.Clear();
			if (selected && SelectionChanged != null)
				SelectionChanged(this, EventArgs.Empty);
		}

		internal void RaiseNodeClicked(DiagramNode node, System.Windows.Forms.MouseButtons button, PointF position)
		{
			if (NodeClicked != null)
				NodeClicked(this, new NodeEventArgs(node, button, position));
			TableNode table = node as TableNode;
			int row = 0, column = 0;
			if (CellClicked != null && table != null && table.CellFromPoint(position, ref row, ref column))
				CellClicked(this, new CellEventArgs(table, column, row, button, position));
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
			SizeF size = ImageSize(image);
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

		/// <summary>The image's size in millimetres, at 96 pixels per inch where it names no resolution.</summary>
		internal static SizeF ImageSize(Image image)
		{
			return new SizeF(image.Width * 25.4f / (image.HorizontalResolution > 0 ? image.HorizontalResolution : 96),
				image.Height * 25.4f / (image.VerticalResolution > 0 ? image.VerticalResolution : 96));
		}

		/// <summary>The topmost node at the point.</summary>
		internal DiagramNode GetNodeAt(PointF point)
		{
			for (int i = items.Count - 1; i >= 0; i--)
				if (items[i] is DiagramNode && items[i].Visible && items[i].HitTest(point))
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
				if (links[i].Visible && links[i].HitTest(point))
					return links[i];
			return null;
		}

		/// <summary>Makes the item the only one selected; null clears the selection. The
		/// item becomes the active one.</summary>
		internal void Select(DiagramItem item)
		{
			foreach (DiagramItem i in items)
				i.selected = i == item;
			ActiveItem = item;
			Repaint();
			if (SelectionChanged != null)
				SelectionChanged(this, EventArgs.Empty);
		}

		/// <summary>Adds the item to the selection, or takes it out when it is selected,
		/// making it the active item.</summary>
		internal void ToggleSelect(DiagramItem item)
		{
			item.selected = !item.selected;
			ActiveItem = item.selected ? item : null;
			Repaint();
			if (SelectionChanged != null)
				SelectionChanged(this, EventArgs.Empty);
		}

		/// <summary>The item the user works on, the last one selected; setting it raises the
		/// Activated and Deactivated events.</summary>
		public DiagramItem ActiveItem
		{
			get { return activeItem; }
			set
			{
				if (activeItem == value)
					return;
				DiagramItem old = activeItem;
				activeItem = value;
				if (old is DiagramNode && NodeDeactivated != null)
					NodeDeactivated(this, new NodeEventArgs((DiagramNode)old));
				if (old is DiagramLink && LinkDeactivated != null)
					LinkDeactivated(this, new LinkEventArgs((DiagramLink)old));
				if (value is DiagramNode && NodeActivated != null)
					NodeActivated(this, new NodeEventArgs((DiagramNode)value));
				if (value is DiagramLink && LinkActivated != null)
					LinkActivated(this, new LinkEventArgs((DiagramLink)value));
			}
		}

		private DiagramItem activeItem;

		public event NodeEventHandler NodeDeactivated;
		public event LinkEventHandler LinkActivated;
		public event LinkEventHandler LinkDeactivated;
		public event EventHandler SelectionChanged;
		public event NodeEventHandler NodeDoubleClicked;

		/// <summary>Raised for a click on no item.</summary>
		public event DiagramEventHandler Clicked;

		/// <summary>Raised before the user's link is made; a handler may refuse it.</summary>
		public event LinkValidationEventHandler LinkCreating;

		/// <summary>Raised before the user edits a cell's text; a handler may refuse.</summary>
		public event CellValidationEventHandler CellTextEditing;

		/// <summary>Raised while nodes and links whose CustomDraw asks for it are drawn.</summary>
		public event DrawNodeEventHandler DrawNode;
		public event DrawLinkEventHandler DrawLink;

		/// <summary>Raised when the user collapses or expands a node's tree.</summary>
		public event NodeEventHandler TreeCollapsed;
		public event NodeEventHandler TreeExpanded;

		internal void RaiseClicked(System.Windows.Forms.MouseButtons button, PointF position)
		{
			if (Clicked != null)
				Clicked(this, new DiagramEventArgs(button, position));
		}

		internal void RaiseNodeDoubleClicked(DiagramNode node, System.Windows.Forms.MouseButtons button, PointF position)
		{
			if (NodeDoubleClicked != null)
				NodeDoubleClicked(this, new NodeEventArgs(node, button, position));
		}

		internal bool ConfirmLinkCreating(DiagramLink link)
		{
			LinkValidationEventArgs e = new LinkValidationEventArgs(link);
			if (LinkCreating != null)
				LinkCreating(this, e);
			return !e.Cancel;
		}

		internal bool ConfirmCellTextEditing(TableNode table, int column, int row)
		{
			CellValidationEventArgs e = new CellValidationEventArgs(table, column, row);
			if (CellTextEditing != null)
				CellTextEditing(this, e);
			return !e.Cancel;
		}

		/// <summary>Where NodesExpandable shows the button of a node that has outgoing links; null
		/// for other nodes.</summary>
		internal RectangleF? Expander(DiagramNode node)
		{
			if (!NodesExpandable || !node.Visible || node.OutgoingLinks.Count == 0)
				return null;
			RectangleF r = node.Bounds;
			return new RectangleF(r.Right - ExpanderSize, r.Bottom - ExpanderSize, ExpanderSize, ExpanderSize);
		}

		private const float ExpanderSize = 3;

		/// <summary>Hides what the node leads to, or shows it again down to the nodes that stay
		/// collapsed, and raises TreeCollapsed or TreeExpanded.</summary>
		internal void ToggleExpanded(DiagramNode node)
		{
			node.expanded = !node.expanded;
			Show(node, node.expanded, new HashSet<DiagramNode> { node });
			Invalidate();
			NodeEventHandler handler = node.expanded ? TreeExpanded : TreeCollapsed;
			if (handler != null)
				handler(this, new NodeEventArgs(node));
		}

		private static void Show(DiagramNode node, bool show, HashSet<DiagramNode> seen)
		{
			foreach (DiagramLink link in node.OutgoingLinks)
			{
				link.Visible = show;
				if (seen.Add(link.Destination))
				{
					link.Destination.Visible = show;
					Show(link.Destination, show && link.Destination.expanded, seen);
				}
			}
		}

		/// <summary>Draws the buttons of expandable nodes: a minus, and a plus when collapsed.</summary>
		private void DrawExpanders(Canvas canvas)
		{
			foreach (DiagramNode node in nodes)
			{
				RectangleF? button = Expander(node);
				if (button == null)
					continue;
				RectangleF r = button.Value;
				canvas.FillRectangle(Color.White, r);
				canvas.DrawRectangle(Color.Black, r);
				using (GraphicsPath sign = new GraphicsPath())
				{
					sign.AddLine(r.X + 0.6f, r.Y + r.Height / 2, r.Right - 0.6f, r.Y + r.Height / 2);
					sign.StartFigure();
					if (!node.expanded)
						sign.AddLine(r.X + r.Width / 2, r.Y + 0.6f, r.X + r.Width / 2, r.Bottom - 0.6f);
					canvas.DrawPath(Color.Black, sign);
				}
			}
		}

		/// <summary>Lets the DrawNode handlers draw the node.</summary>
		internal void RaiseDrawNode(Canvas canvas, DiagramNode node, bool shadow)
		{
			if (DrawNode == null)
				return;
			// The shadow pass draws at the node's bounds on a Graphics moved by the shadow offset.
			SizeF offset = shadow ? node.ShadowOffset : SizeF.Empty;
			RectangleF area = node.Bounds;
			area.Offset(offset.Width, offset.Height);
			canvas.DrawCustom(area, g =>
			{
				g.TranslateTransform(offset.Width, offset.Height);
				DrawNode(this, new DrawNodeEventArgs(g, node, node.Bounds, shadow));
			});
		}

		internal void RaiseDrawLink(Canvas canvas, DiagramLink link, bool shadow)
		{
			if (DrawLink != null)
				canvas.DrawCustom(link.GetBounds(), g => DrawLink(this, new DrawLinkEventArgs(g, link, shadow)));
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
				if (item.Visible)
					item.Draw(canvas, options);
			DrawExpanders(canvas);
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

		public DiagramNodeCollection Nodes
		{
			get
			{
				DiagramNodeCollection selected = new DiagramNodeCollection();
				foreach (DiagramNode node in diagram.Nodes)
					if (node.Selected)
						selected.Add(node);
				return selected;
			}
		}

		public DiagramLinkCollection Links
		{
			get
			{
				DiagramLinkCollection selected = new DiagramLinkCollection();
				foreach (DiagramLink link in diagram.Links)
					if (link.Selected)
						selected.Add(link);
				return selected;
			}
		}

		public void Clear()
		{
			diagram.Select(null);
		}

		private Diagram diagram;
	}

	public partial class Factory
	{
		internal Factory(Diagram diagram)
		{
			this.diagram = diagram;
		}

		public ShapeNode CreateShapeNode(float x, float y, float width, float height)
		{
			return Add(new ShapeNode(diagram), x, y, width, height);
		}

		public ShapeNode CreateShapeNode(PointF location, SizeF size)
		{
			return CreateShapeNode(location.X, location.Y, size.Width, size.Height);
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
