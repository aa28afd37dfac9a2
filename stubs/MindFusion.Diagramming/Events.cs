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
		Design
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
		internal CellEventArgs(Cell cell)
		{
			this.cell = cell;
		}

		public Cell Cell
		{
			get { return cell; }
		}

		private Cell cell;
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
		Edges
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
		All = 511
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
		Cascading
	}

	/// <summary>The shape drawn at a link's destination.</summary>
	public enum ArrowHead
	{
		Arrow,
		LineEnds,
		Diamond,
		None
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
		None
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
		SelectedOnly
	}

	/// <summary>The directions in which Route starts and ends links.</summary>
	public class RoutingOptions
	{
		public Orientation StartOrientation { get; set; }
		public Orientation EndOrientation { get; set; }
	}
}
