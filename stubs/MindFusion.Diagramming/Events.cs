// Stand-in for the diagramming library's enumerations, event arguments and delegates.
using System;
using System.Drawing;

namespace MindFusion.Diagramming
{
	public enum Behavior
	{
		LinkShapes,
		DrawAndEdit,
		DrawLinks,
		DrawControls,
		Design,
		DrawTables,
		DrawContainers
	}

	public enum RenderTarget
	{
		Printer,
		File,
		ReferenceGraphics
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

		internal DiagramEventArgs(System.Windows.Forms.MouseButtons button, PointF position)
		{
			MouseButton = button;
			MousePosition = position;
		}

		/// <summary>The button of a click on the diagram, and where it was in diagram units.</summary>
		public System.Windows.Forms.MouseButtons MouseButton { get; private set; }
		public PointF MousePosition { get; private set; }

		/// <summary>Draws in diagram units.</summary>
		public Graphics Graphics
		{
			get { return graphics; }
		}

		private Graphics graphics;
	}

	public delegate void DiagramEventHandler(object sender, DiagramEventArgs e);

	public class NodeEventArgs : EventArgs
	{
		internal NodeEventArgs(DiagramNode node)
		{
			this.node = node;
		}

		internal NodeEventArgs(DiagramNode node, System.Windows.Forms.MouseButtons button, PointF position)
			: this(node)
		{
			MouseButton = button;
			MousePosition = position;
		}

		public DiagramNode Node
		{
			get { return node; }
		}

		/// <summary>The button of a click, else None.</summary>
		public System.Windows.Forms.MouseButtons MouseButton { get; private set; }

		/// <summary>Where a click was, in diagram units.</summary>
		public PointF MousePosition { get; private set; }

		private DiagramNode node;
	}

	public class CellEventArgs : EventArgs
	{
		internal CellEventArgs(TableNode table, int column, int row)
		{
			Table = table;
			Column = column;
			Row = row;
		}

		internal CellEventArgs(TableNode table, int column, int row, System.Windows.Forms.MouseButtons button, PointF position)
			: this(table, column, row)
		{
			MouseButton = button;
			MousePosition = position;
		}

		public TableNode Table { get; private set; }
		public int Column { get; private set; }
		public int Row { get; private set; }
		public System.Windows.Forms.MouseButtons MouseButton { get; private set; }
		public PointF MousePosition { get; private set; }
	}

	/// <summary>Asks whether the user may edit the cell's text.</summary>
	public class CellValidationEventArgs : CellEventArgs
	{
		internal CellValidationEventArgs(TableNode table, int column, int row)
			: base(table, column, row)
		{
		}

		public bool Cancel { get; set; }
	}

	public delegate void CellValidationEventHandler(object sender, CellValidationEventArgs e);

	/// <summary>Lets a handler draw a node: over what the diagram drew (CustomDraw.Additional),
	/// instead of it (Full), or its shadow (ShadowOnly, with Shadow set).</summary>
	public class DrawNodeEventArgs : EventArgs
	{
		internal DrawNodeEventArgs(Graphics graphics, DiagramNode node, RectangleF bounds, bool shadow)
		{
			Graphics = graphics;
			Node = node;
			Bounds = bounds;
			Shadow = shadow;
		}

		/// <summary>Draws in diagram units.</summary>
		public Graphics Graphics { get; private set; }
		public DiagramNode Node { get; private set; }
		public RectangleF Bounds { get; private set; }
		public bool Shadow { get; private set; }
	}

	public delegate void DrawNodeEventHandler(object sender, DrawNodeEventArgs e);

	public class DrawLinkEventArgs : EventArgs
	{
		internal DrawLinkEventArgs(Graphics graphics, DiagramLink link, bool shadow)
		{
			Graphics = graphics;
			Link = link;
			Shadow = shadow;
			Points = new System.Collections.Generic.List<PointF>(link.ControlPoints);
		}

		public Graphics Graphics { get; private set; }
		public DiagramLink Link { get; private set; }
		public bool Shadow { get; private set; }
		public System.Collections.Generic.List<PointF> Points { get; private set; }
	}

	public delegate void DrawLinkEventHandler(object sender, DrawLinkEventArgs e);

	/// <summary>What is drawn by DrawNode and DrawLink handlers.</summary>
	public enum CustomDraw
	{
		None,
		Additional,
		Full,
		ShadowOnly
	}

	/// <summary>Lets a handler write an item's tag into the XML element that stands for it,
	/// and read it back.</summary>
	public class SerializeTagEventArgs : EventArgs
	{
		internal SerializeTagEventArgs(object item, System.Xml.XmlElement representation)
		{
			Object = item;
			Representation = representation;
			Context = new XmlPersistContext(representation.OwnerDocument);
		}

		public object Object { get; private set; }
		public System.Xml.XmlElement Representation { get; private set; }
		public XmlPersistContext Context { get; private set; }
	}

	public delegate void SerializeTagEventHandler(object sender, SerializeTagEventArgs e);

	public class XmlPersistContext
	{
		internal XmlPersistContext(System.Xml.XmlDocument document)
		{
			XmlDocument = document;
		}

		public System.Xml.XmlDocument XmlDocument { get; private set; }
	}

	public delegate void CellEventHandler(object sender, CellEventArgs e);

	public delegate void NodeEventHandler(object sender, NodeEventArgs e);

	public class LinkEventArgs : EventArgs
	{
		internal LinkEventArgs(DiagramLink link)
		{
			this.link = link;
		}

		public DiagramLink Link
		{
			get { return link; }
		}

		private DiagramLink link;
	}

	public delegate void LinkEventHandler(object sender, LinkEventArgs e);

	/// <summary>Asks whether the user may go on with what is done to the node.</summary>
	public class NodeValidationEventArgs : NodeEventArgs
	{
		internal NodeValidationEventArgs(DiagramNode node)
			: base(node)
		{
		}

		/// <summary>Set by a handler to refuse.</summary>
		public bool Cancel { get; set; }
	}

	public delegate void NodeValidationEventHandler(object sender, NodeValidationEventArgs e);

	/// <summary>Asks whether the user may go on with what is done to the link.</summary>
	public class LinkValidationEventArgs : LinkEventArgs
	{
		internal LinkValidationEventArgs(DiagramLink link)
			: base(link)
		{
		}

		/// <summary>Set by a handler to refuse.</summary>
		public bool Cancel { get; set; }
	}

	public delegate void LinkValidationEventHandler(object sender, LinkValidationEventArgs e);

	public class ShapeEventArgs : EventArgs
	{
		internal ShapeEventArgs(Shape shape)
		{
			this.shape = shape;
		}

		public Shape Shape
		{
			get { return shape; }
		}

		private Shape shape;
	}

	public delegate void ShapeEventHandler(object sender, ShapeEventArgs e);

	public enum HandlesStyle
	{
		Round,
		Edges,
		InvisibleMove
	}

	/// <summary>The handles by which the user may change a node.</summary>
	[Flags]
	public enum AdjustmentHandles
	{
		None = 0,
		ResizeTopLeft = 1,
		ResizeTopCenter = 2,
		ResizeTopRight = 4,
		ResizeMiddleRight = 8,
		ResizeBottomRight = 16,
		ResizeBottomCenter = 32,
		ResizeBottomLeft = 64,
		ResizeMiddleLeft = 128,
		Move = 256,
		All = 511,
		Rotate = 512,
		Expander = 1024
	}

	public enum DirectionConstraint
	{
		None,
		Horizontal,
		Vertical
	}

	public enum Orientation
	{
		Auto,
		Horizontal,
		Vertical
	}

	public enum LinkStyle
	{
		Polyline,
		Cascading,
		Bezier
	}

	/// <summary>The shape drawn at a link's destination.</summary>
	public enum ArrowHead
	{
		Arrow,
		LineEnds,
		Diamond,
		None,
		PointerArrow
	}

	public enum ColumnStyle
	{
		FixedWidth,
		AutoWidth
	}

	/// <summary>Whether table cells get frame lines.</summary>
	public enum CellFrameStyle
	{
		Simple,
		None,
		Solid
	}

	/// <summary>Whether nodes cast shadows.</summary>
	public enum ShadowsStyle
	{
		OneLevel,
		None
	}

	public enum SnapToAnchor
	{
		OnCreate,
		OnCreateOrModify
	}

	public enum TableConnectionStyle
	{
		Table
	}

	public enum SelectionStyle
	{
		Hot
	}

	/// <summary>Where links may end at a node.</summary>
	public class AnchorPattern
	{
		/// <summary>Links come in at the top and go out at the bottom.</summary>
		public static readonly AnchorPattern TopInBottomOut = new AnchorPattern();

		private AnchorPattern()
		{
		}

		/// <summary>Links end at the given points of the node or row.</summary>
		public AnchorPattern(AnchorPoint[] points)
		{
			Points = points;
		}

		public AnchorPoint[] Points { get; private set; }
	}

	/// <summary>A point where links may end, in percent of the node's or row's width and
	/// height, with the mark drawn there. The stand-in keeps the points without acting on
	/// them: links do not snap to them and no mark is drawn.</summary>
	public class AnchorPoint
	{
		public AnchorPoint(float x, float y, bool allowIncoming, bool allowOutgoing, Color color, int markStyle)
		{
		}

		public AnchorPoint Clone()
		{
			return (AnchorPoint)MemberwiseClone();
		}
	}

	public enum MouseButtonActions
	{
		None,
		SelectObject
	}

	public enum DelKeyAction
	{
		None,
		DeleteSelectedItems
	}

	/// <summary>What pressing the mouse on a control node's control does.</summary>
	public enum ControlMouseAction
	{
		SelectNode,
		Pan
	}

	public enum ModificationStart
	{
		SelectedOnly,
		AutoHandles
	}

	public enum TableStyle
	{
		Rectangle,
		RoundedRectangle
	}

	/// <summary>Whether items may leave the diagram's bounds.</summary>
	public enum RestrictToBounds
	{
		None,
		InsideOnly
	}

	/// <summary>Which items the mouse hits first where nodes and links overlap.</summary>
	public enum HitTestPriority
	{
		ZOrder,
		NodesBeforeLinks
	}

	/// <summary>In which directions the diagram's bounds grow to hold its items.</summary>
	public enum AutoResize
	{
		None,
		RightAndDown,
		AllDirections
	}

	/// <summary>The directions in which Route starts and ends links.</summary>
	public class RoutingOptions
	{
		public Orientation StartOrientation { get; set; }
		public Orientation EndOrientation { get; set; }
	}
}
