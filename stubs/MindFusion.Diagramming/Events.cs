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

	public class NodeEventArgs : EventArgs
	{
		internal NodeEventArgs(DiagramNode node)
		{
			this.node = node;
		}

		public DiagramNode Node
		{
			get { return node; }
		}

		private DiagramNode node;
	}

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
