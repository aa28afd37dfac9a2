// Stand-in for the diagramming library's automatic layouts: each moves the diagram's nodes by
// a simple but real algorithm of its kind (tree, spring, layered, grid, annealing, orthogonal),
// reshapes the links as its link type says and reports its progress. Nodes attached to a group
// move with their main node; connected graphs are arranged one by one and then placed as
// MultipleGraphsPlacement says.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace MindFusion.Layout
{
	/// <summary>How an orthogonal layout places the nodes before it routes the links.</summary>
	public enum BaseLayout
	{
		MultiStart,
		Grid
	}
}

namespace MindFusion.Diagramming.Layout
{
	public enum Orientation
	{
		Horizontal,
		Vertical
	}

	public delegate void LayoutProgress(int current, int total);

	public enum MultipleGraphsPlacement
	{
		Horizontal,
		Vertical,
		MinimalArea
	}

	/// <summary>What the layouts have in common: the nodes they move, in connected graphs,
	/// and the placing of those graphs side by side.</summary>
	public abstract class GraphLayout
	{
		public LayoutProgress Progress { get; set; }

		/// <summary>The node to start from; the layout picks one where it is null.</summary>
		public DiagramNode Root { get; set; }

		/// <summary>Attached nodes always keep their place in their group.</summary>
		public bool KeepGroupLayout { get; set; }
		public MultipleGraphsPlacement MultipleGraphsPlacement { get; set; } = MultipleGraphsPlacement.Horizontal;
		public SizeF Margins { get; set; } = new SizeF(5, 5);

		public abstract void Arrange(Diagram diagram);

		/// <summary>The nodes that are not attached to another, linked through
		/// links between such nodes.</summary>
		internal static List<DiagramNode> FreeNodes(Diagram diagram)
		{
			return diagram.Nodes.Where(n => n.Visible && n.MasterGroup == null).ToList();
		}

		internal static IEnumerable<DiagramLink> Links(IList<DiagramNode> nodes)
		{
			HashSet<DiagramNode> set = new HashSet<DiagramNode>(nodes);
			return nodes.SelectMany(n => n.OutgoingLinks).Where(l => set.Contains(l.Destination) && l.Origin != l.Destination);
		}

		internal static IEnumerable<DiagramNode> Neighbours(DiagramNode node, HashSet<DiagramNode> within)
		{
			return node.OutgoingLinks.Select(l => l.Destination).Concat(node.IncomingLinks.Select(l => l.Origin))
				.Where(n => n != node && within.Contains(n)).Distinct();
		}

		/// <summary>The connected graphs of the nodes, the one holding the root first.</summary>
		internal List<List<DiagramNode>> Components(List<DiagramNode> nodes)
		{
			HashSet<DiagramNode> all = new HashSet<DiagramNode>(nodes);
			HashSet<DiagramNode> seen = new HashSet<DiagramNode>();
			List<List<DiagramNode>> components = new List<List<DiagramNode>>();
			IEnumerable<DiagramNode> starts = Root != null && all.Contains(Root) ? new[] { Root }.Concat(nodes) : nodes;
			foreach (DiagramNode start in starts)
			{
				if (!seen.Add(start))
					continue;
				List<DiagramNode> component = new List<DiagramNode>();
				Queue<DiagramNode> queue = new Queue<DiagramNode>(new[] { start });
				while (queue.Count > 0)
				{
					DiagramNode node = queue.Dequeue();
					component.Add(node);
					foreach (DiagramNode next in Neighbours(node, all))
						if (seen.Add(next))
							queue.Enqueue(next);
				}
				components.Add(component);
			}
			return components;
		}

		/// <summary>Moves the node so that its centre is at the point.</summary>
		internal static void Center(DiagramNode node, PointF center)
		{
			RectangleF r = node.Bounds;
			node.Bounds = new RectangleF(center.X - r.Width / 2, center.Y - r.Height / 2, r.Width, r.Height);
		}

		internal static PointF CenterOf(DiagramNode node)
		{
			RectangleF r = node.Bounds;
			return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2);
		}

		internal static RectangleF BoundsOf(IEnumerable<DiagramNode> nodes)
		{
			RectangleF result = RectangleF.Empty;
			foreach (DiagramNode node in nodes)
			{
				RectangleF r = node.Bounds;
				if (node.SubordinateGroup != null)
					foreach (DiagramNode attached in node.SubordinateGroup.AttachedNodes)
						r = RectangleF.Union(r, attached.Bounds);
				result = result.IsEmpty ? r : RectangleF.Union(result, r);
			}
			return result;
		}

		/// <summary>Moves the nodes and the bends of the links between them.</summary>
		internal static void Offset(IEnumerable<DiagramNode> nodes, float dx, float dy)
		{
			List<DiagramNode> moved = nodes.ToList();
			foreach (DiagramLink link in Links(moved))
				for (int i = 1; i < link.ControlPoints.Count - 1; i++)
					link.ControlPoints[i] = new PointF(link.ControlPoints[i].X + dx, link.ControlPoints[i].Y + dy);
			foreach (DiagramNode node in moved)
			{
				RectangleF r = node.Bounds;
				node.Bounds = new RectangleF(r.X + dx, r.Y + dy, r.Width, r.Height);
			}
		}

		/// <summary>Places the arranged graphs from the diagram's top-left corner, inside the
		/// margins: side by side, one below the other, or in the rows of the smallest area.</summary>
		internal void PlaceComponents(Diagram diagram, List<List<DiagramNode>> components)
		{
			PointF origin = new PointF(diagram.Bounds.X + Margins.Width, diagram.Bounds.Y + Margins.Height);
			List<RectangleF> bounds = components.Select(c => BoundsOf(c)).ToList();
			float rowWidth = MultipleGraphsPlacement == MultipleGraphsPlacement.Vertical ? 0 : float.MaxValue;
			if (MultipleGraphsPlacement == MultipleGraphsPlacement.MinimalArea)
				rowWidth = Enumerable.Range(1, bounds.Count).Select(k => bounds.Take(k).Sum(b => b.Width) + Margins.Width * (k - 1)).OrderBy(w =>
				{
					List<PointF> p = Place(bounds, origin, w);
					return Enumerable.Range(0, p.Count).Max(i => p[i].X + bounds[i].Width - origin.X) *
						Enumerable.Range(0, p.Count).Max(i => p[i].Y + bounds[i].Height - origin.Y);
				}).FirstOrDefault();
			List<PointF> places = Place(bounds, origin, rowWidth);
			for (int i = 0; i < components.Count; i++)
				Offset(components[i], places[i].X - bounds[i].X, places[i].Y - bounds[i].Y);
		}

		/// <summary>Where each graph's top-left corner goes in rows no wider than the width;
		/// a graph that does not fit starts a new row.</summary>
		private List<PointF> Place(List<RectangleF> bounds, PointF origin, float rowWidth)
		{
			List<PointF> places = new List<PointF>();
			float x = origin.X, y = origin.Y, rowHeight = 0;
			foreach (RectangleF b in bounds)
			{
				if (x > origin.X && x + b.Width - origin.X > rowWidth + 0.01f)
				{
					x = origin.X;
					y += rowHeight + Margins.Height;
					rowHeight = 0;
				}
				places.Add(new PointF(x, y));
				x += b.Width + Margins.Width;
				rowHeight = Math.Max(rowHeight, b.Height);
			}
			return places;
		}

		internal void Report(int current, int total)
		{
			if (Progress != null)
				Progress(current, total);
		}
	}

	public enum TreeLayoutType
	{
		Bordered,
		Centered,
		Radial,
		TopMost
	}

	public enum TreeLayoutLinkType
	{
		Straight,
		Cascading2,
		Cascading3,
		Rounded,
		Curved
	}

	[Flags]
	public enum TreeLayoutDirections
	{
		TopToBottom = 1,
		BottomToTop = 2,
		LeftToRight = 4,
		RightToLeft = 8,
		RightBottom = 16
	}

	/// <summary>Where a binary tree puts a node's only child.</summary>
	public enum TreeLayoutBalance
	{
		Original,
		LeftHeavy,
		RightHeavy
	}

	/// <summary>Arranges trees level by level from their roots along the links' direction:
	/// each level LevelDistance further than its parent's, children NodeDistance apart and
	/// their parent centred over them (or over the first one, for Bordered and TopMost), or
	/// in rings around the root for Radial.</summary>
	public class TreeLayout : GraphLayout
	{
		public TreeLayout(DiagramNode root, TreeLayoutType type, bool reversedLinks, TreeLayoutLinkType linkType,
			TreeLayoutDirections direction, float levelDistance, float nodeDistance, bool keepRootPosition, SizeF margins, bool keepGroupLayout)
		{
			Root = root;
			Type = type;
			ReversedLinks = reversedLinks;
			LinkType = linkType;
			Direction = direction;
			LevelDistance = levelDistance;
			NodeDistance = nodeDistance;
			KeepRootPosition = keepRootPosition;
			Margins = margins;
			KeepGroupLayout = keepGroupLayout;
		}

		public TreeLayoutType Type { get; set; }
		public bool ReversedLinks { get; set; }
		public TreeLayoutLinkType LinkType { get; set; }
		public TreeLayoutDirections Direction { get; set; }
		public float LevelDistance { get; set; }
		public float NodeDistance { get; set; }
		public bool KeepRootPosition { get; set; }
		public TreeLayoutBalance Balance { get; set; }

		public override void Arrange(Diagram diagram)
		{
			List<DiagramNode> nodes = FreeNodes(diagram);
			int done = 0;
			List<List<DiagramNode>> trees = new List<List<DiagramNode>>();
			HashSet<DiagramNode> placed = new HashSet<DiagramNode>();
			HashSet<DiagramNode> free = new HashSet<DiagramNode>(nodes);
			foreach (List<DiagramNode> component in Components(nodes))
			{
				DiagramNode root = Root != null && component.Contains(Root) ? Root :
					component.FirstOrDefault(n => !Parents(n, free).Any()) ?? component[0];
				PointF before = CenterOf(root);
				Dictionary<DiagramNode, List<DiagramNode>> children = new Dictionary<DiagramNode, List<DiagramNode>>();
				Dictionary<DiagramNode, int> depth = new Dictionary<DiagramNode, int> { { root, 0 } };
				Queue<DiagramNode> queue = new Queue<DiagramNode>(new[] { root });
				placed.Add(root);
				while (queue.Count > 0)
				{
					DiagramNode node = queue.Dequeue();
					children[node] = new List<DiagramNode>();
					foreach (DiagramNode child in Children(node, free).Concat(Parents(node, free)))
						if (placed.Add(child))
						{
							children[node].Add(child);
							depth[child] = depth[node] + 1;
							queue.Enqueue(child);
						}
				}
				if (Type == TreeLayoutType.Radial)
					PlaceRadial(root, children, depth);
				else
				{
					float next = 0;
					PlaceTree(root, children, depth, ref next);
				}
				foreach (DiagramNode node in component)
				{
					ShapeLinks(node);
					Report(++done, nodes.Count);
				}
				trees.Add(component);
				if (KeepRootPosition)
				{
					PointF after = CenterOf(root);
					Offset(component, before.X - after.X, before.Y - after.Y);
				}
			}
			if (!KeepRootPosition)
				PlaceComponents(diagram, trees);
		}

		private IEnumerable<DiagramNode> Children(DiagramNode node, HashSet<DiagramNode> free)
		{
			return (ReversedLinks ? node.IncomingLinks.Select(l => l.Origin) : node.OutgoingLinks.Select(l => l.Destination))
				.Where(n => free.Contains(n) && n != node);
		}

		private IEnumerable<DiagramNode> Parents(DiagramNode node, HashSet<DiagramNode> free)
		{
			return (ReversedLinks ? node.OutgoingLinks.Select(l => l.Destination) : node.IncomingLinks.Select(l => l.Origin))
				.Where(n => free.Contains(n) && n != node);
		}

		private bool Horizontal
		{
			get { return (Direction & (TreeLayoutDirections.LeftToRight | TreeLayoutDirections.RightToLeft)) != 0; }
		}

		/// <summary>The node's extent across the levels and along them.</summary>
		private SizeF Extent(DiagramNode node)
		{
			SizeF s = node.Bounds.Size;
			return Horizontal ? new SizeF(s.Height, s.Width) : s;
		}

		/// <summary>Places the subtree with its leaves from the offset next on, returning the
		/// centre of the node across the levels.</summary>
		private float PlaceTree(DiagramNode node, Dictionary<DiagramNode, List<DiagramNode>> children,
			Dictionary<DiagramNode, int> depth, ref float next)
		{
			List<DiagramNode> kids = children[node];
			float width = Extent(node).Width;
			float across;
			if (kids.Count == 0)
			{
				across = next + width / 2;
				next += width + NodeDistance;
			}
			else
			{
				if (kids.Count == 1 && Balance != TreeLayoutBalance.Original)
					next += Balance == TreeLayoutBalance.RightHeavy ? width / 2 + NodeDistance : 0;
				List<float> centers = new List<float>();
				foreach (DiagramNode kid in kids)
					centers.Add(PlaceTree(kid, children, depth, ref next));
				if (kids.Count == 1 && Balance == TreeLayoutBalance.LeftHeavy)
					next += width / 2 + NodeDistance;
				across = Type == TreeLayoutType.Centered || kids.Count == 1 && Balance == TreeLayoutBalance.Original ?
					(centers.First() + centers.Last()) / 2 : centers.First();
				if (kids.Count == 1 && Balance != TreeLayoutBalance.Original)
					across = centers[0] + (Balance == TreeLayoutBalance.RightHeavy ? -1 : 1) * (width / 2 + NodeDistance / 2);
			}
			float along = depth[node] * (LevelDistance + MaxDepthExtent(children)) + Extent(node).Height / 2;
			switch (Direction & ~TreeLayoutDirections.RightBottom)
			{
				case TreeLayoutDirections.BottomToTop: Center(node, new PointF(across, -along)); break;
				case TreeLayoutDirections.LeftToRight: Center(node, new PointF(along, across)); break;
				case TreeLayoutDirections.RightToLeft: Center(node, new PointF(-along, across)); break;
				default: Center(node, new PointF(across, along)); break;
			}
			return across;
		}

		private float MaxDepthExtent(Dictionary<DiagramNode, List<DiagramNode>> children)
		{
			return children.Keys.Max(n => Extent(n).Height);
		}

		/// <summary>Rings around the root, one per level, each subtree in an angle in
		/// proportion to its leaves.</summary>
		private void PlaceRadial(DiagramNode root, Dictionary<DiagramNode, List<DiagramNode>> children, Dictionary<DiagramNode, int> depth)
		{
			Dictionary<DiagramNode, int> leaves = new Dictionary<DiagramNode, int>();
			Func<DiagramNode, int> count = null;
			count = n => leaves[n] = children[n].Count == 0 ? 1 : children[n].Sum(k => count(k));
			count(root);
			float ring = LevelDistance + children.Keys.Max(n => Math.Max(n.Bounds.Width, n.Bounds.Height));
			Action<DiagramNode, double, double> place = null;
			place = (node, from, to) =>
			{
				double angle = (from + to) / 2, radius = depth[node] * ring;
				Center(node, new PointF((float)(radius * Math.Cos(angle)), (float)(radius * Math.Sin(angle))));
				double start = from;
				foreach (DiagramNode child in children[node])
				{
					double share = (to - from) * leaves[child] / leaves[node];
					place(child, start, start + share);
					start += share;
				}
			};
			place(root, 0, 2 * Math.PI);
		}

		private void ShapeLinks(DiagramNode node)
		{
			foreach (DiagramLink link in node.OutgoingLinks)
			{
				switch (LinkType)
				{
					case TreeLayoutLinkType.Cascading2: link.Reshape(LinkStyle.Cascading, 2, Horizontal); break;
					case TreeLayoutLinkType.Cascading3:
					case TreeLayoutLinkType.Rounded: link.Reshape(LinkStyle.Cascading, 3, Horizontal); break;
					case TreeLayoutLinkType.Curved: link.Reshape(LinkStyle.Bezier, 3, Horizontal); break;
					default: link.Reshape(LinkStyle.Polyline, 1, Horizontal); break;
				}
			}
		}
	}

	/// <summary>Force-directed placement: linked nodes pull towards NodeDistance apart, all
	/// nodes push each other away, for the given number of iterations.</summary>
	public class SpringLayout : GraphLayout
	{
		public SpringLayout(int iterations, float nodeDistance, bool minimizeCrossings, bool enableClusters)
		{
			Iterations = iterations;
			NodeDistance = nodeDistance;
			EnableClusters = enableClusters;
		}

		public int Iterations { get; set; }
		public float NodeDistance { get; set; }

		/// <summary>Pulls nodes with many links among themselves closer together.</summary>
		public bool EnableClusters { get; set; }
		public float RepulsionFactor { get; set; } = 1;

		public override void Arrange(Diagram diagram)
		{
			List<List<DiagramNode>> components = Components(FreeNodes(diagram));
			int total = Math.Max(1, Iterations) * components.Count, done = 0;
			Random random = new Random(0);
			foreach (List<DiagramNode> component in components)
			{
				Dictionary<DiagramNode, PointF> p = component.ToDictionary(n => n, n => CenterOf(n));
				foreach (DiagramNode node in component)
					p[node] = new PointF(p[node].X + (float)random.NextDouble(), p[node].Y + (float)random.NextDouble());
				List<DiagramLink> links = Links(component).ToList();
				float k = NodeDistance + component.Average(n => (n.Bounds.Width + n.Bounds.Height) / 2);
				float temperature = k * 2;
				for (int i = 0; i < Iterations; i++)
				{
					Dictionary<DiagramNode, PointF> force = component.ToDictionary(n => n, n => PointF.Empty);
					for (int a = 0; a < component.Count; a++)
						for (int b = a + 1; b < component.Count; b++)
						{
							PointF d = Sub(p[component[a]], p[component[b]]);
							float dist = Math.Max(0.1f, Length(d));
							float f = RepulsionFactor * k * k / dist;
							force[component[a]] = Add(force[component[a]], Scale(d, f / dist));
							force[component[b]] = Add(force[component[b]], Scale(d, -f / dist));
						}
					foreach (DiagramLink link in links)
					{
						PointF d = Sub(p[link.Destination], p[link.Origin]);
						float dist = Math.Max(0.1f, Length(d));
						float f = dist * dist / k;
						if (EnableClusters)
							f *= 1 + 0.2f * Math.Min(link.Origin.OutgoingLinks.Count + link.Destination.IncomingLinks.Count, 5);
						force[link.Origin] = Add(force[link.Origin], Scale(d, f / dist));
						force[link.Destination] = Add(force[link.Destination], Scale(d, -f / dist));
					}
					foreach (DiagramNode node in component)
					{
						float length = Length(force[node]);
						if (length > 0)
							p[node] = Add(p[node], Scale(force[node], Math.Min(length, temperature) / length));
					}
					temperature = Math.Max(k / 50, temperature * 0.95f);
					Report(++done, total);
				}
				foreach (DiagramNode node in component)
					Center(node, p[node]);
				foreach (DiagramLink link in links)
					link.Reshape(LinkStyle.Polyline, 1, false);
			}
			PlaceComponents(diagram, components);
		}

		internal static PointF Sub(PointF a, PointF b) { return new PointF(a.X - b.X, a.Y - b.Y); }
		internal static PointF Add(PointF a, PointF b) { return new PointF(a.X + b.X, a.Y + b.Y); }
		internal static PointF Scale(PointF a, float s) { return new PointF(a.X * s, a.Y * s); }
		internal static float Length(PointF a) { return (float)Math.Sqrt(a.X * a.X + a.Y * a.Y); }
	}

	public enum LayeredLayoutLinkType
	{
		Regular,
		Cascading
	}

	/// <summary>Puts every node one layer further than the nodes linking to it (links that
	/// close a cycle are left out), orders each layer by the mean place of its neighbours in
	/// the layer before, and spaces the layers LayerDistance and the nodes NodeDistance apart.</summary>
	public class LayeredLayout : GraphLayout
	{
		public float LayerDistance { get; set; } = 20;
		public float NodeDistance { get; set; } = 20;
		public bool SplitLayers { get; set; }
		public Orientation Orientation { get; set; } = Orientation.Vertical;

		/// <summary>How much of the layer distance cascading links use for their middle segment.</summary>
		public float LinksCompactFactor { get; set; } = 1;
		public LayeredLayoutLinkType LinkType { get; set; }

		/// <summary>Milliseconds the ordering of the layers may take.</summary>
		public long TimeLimit { get; set; } = 10000;

		public override void Arrange(Diagram diagram)
		{
			List<DiagramNode> nodes = FreeNodes(diagram);
			List<List<DiagramNode>> components = Components(nodes);
			int done = 0;
			DateTime deadline = DateTime.Now.AddMilliseconds(TimeLimit);
			bool vertical = Orientation == Orientation.Vertical;
			foreach (List<DiagramNode> component in components)
			{
				Dictionary<DiagramNode, int> layer = Layers(component);
				List<List<DiagramNode>> layers = Enumerable.Range(0, layer.Values.Max() + 1)
					.Select(i => component.Where(n => layer[n] == i).ToList()).ToList();
				for (int sweep = 0; sweep < 4 && DateTime.Now < deadline; sweep++)
					for (int i = 1; i < layers.Count; i++)
					{
						List<DiagramNode> previous = layers[i - 1];
						layers[i] = layers[i].OrderBy(n =>
						{
							List<int> places = n.IncomingLinks.Select(l => previous.IndexOf(l.Origin)).Where(x => x >= 0).ToList();
							return places.Count > 0 ? places.Average() : layers[i].IndexOf(n);
						}).ToList();
					}
				float along = 0;
				foreach (List<DiagramNode> row in layers)
				{
					float depth = row.Max(n => vertical ? n.Bounds.Height : n.Bounds.Width);
					float across = 0;
					foreach (DiagramNode node in row)
					{
						float size = vertical ? node.Bounds.Width : node.Bounds.Height;
						Center(node, vertical ? new PointF(across + size / 2, along + depth / 2) : new PointF(along + depth / 2, across + size / 2));
						across += size + NodeDistance;
						Report(++done, nodes.Count);
					}
					along += depth + LayerDistance;
				}
				foreach (List<DiagramNode> row in layers)
				{
					float width = RowExtent(row, vertical);
					float widest = layers.Max(r => RowExtent(r, vertical));
					foreach (DiagramNode node in row)
						Offset(new[] { node }, vertical ? (widest - width) / 2 : 0, vertical ? 0 : (widest - width) / 2);
				}
				foreach (DiagramLink link in Links(component))
					link.Reshape(LinkType == LayeredLayoutLinkType.Cascading ? LinkStyle.Cascading : LinkStyle.Polyline,
						LinkType == LayeredLayoutLinkType.Cascading ? 3 : 1, !vertical, LinksCompactFactor);
				if (SplitLayers)
					foreach (DiagramLink link in Links(component))
						Split(link, layer, layers, vertical);
			}
			PlaceComponents(diagram, components);
		}

		/// <summary>Bends a link that spans several layers once in each layer it crosses, at
		/// the gap between nodes nearest its straight way.</summary>
		private void Split(DiagramLink link, Dictionary<DiagramNode, int> layer, List<List<DiagramNode>> layers, bool vertical)
		{
			int from = layer[link.Origin], to = layer[link.Destination], step = Math.Sign(to - from);
			if (Math.Abs(to - from) < 2)
				return;
			PointF a = CenterOf(link.Origin), b = CenterOf(link.Destination);
			List<PointF> points = new List<PointF> { a };
			for (int i = from + step; i != to; i += step)
			{
				float t = (float)(i - from) / (to - from);
				float across = vertical ? a.X + (b.X - a.X) * t : a.Y + (b.Y - a.Y) * t;
				foreach (DiagramNode node in layers[i])
				{
					float low = (vertical ? node.Bounds.Left : node.Bounds.Top) - NodeDistance / 2;
					float high = (vertical ? node.Bounds.Right : node.Bounds.Bottom) + NodeDistance / 2;
					if (across > low && across < high)
						across = across - low < high - across ? low : high;
				}
				PointF middle = CenterOf(layers[i][0]);
				points.Add(vertical ? new PointF(across, middle.Y) : new PointF(middle.X, across));
			}
			points.Add(b);
			if (link.Style == LinkStyle.Cascading)
				for (int i = points.Count - 1; i > 0; i--)
				{
					PointF p = points[i - 1], q = points[i];
					float m = vertical ? (p.Y + q.Y) / 2 : (p.X + q.X) / 2;
					points.InsertRange(i, vertical ? new[] { new PointF(p.X, m), new PointF(q.X, m) } : new[] { new PointF(m, p.Y), new PointF(m, q.Y) });
				}
			link.ControlPoints.Clear();
			link.ControlPoints.AddRange(points);
			link.UpdateEnds();
		}

		private float RowExtent(List<DiagramNode> row, bool vertical)
		{
			return row.Sum(n => vertical ? n.Bounds.Width : n.Bounds.Height) + NodeDistance * (row.Count - 1);
		}

		/// <summary>The longest path to each node from the nodes no link enters, over the links
		/// that a depth-first walk does not find closing a cycle.</summary>
		private Dictionary<DiagramNode, int> Layers(List<DiagramNode> component)
		{
			HashSet<DiagramNode> set = new HashSet<DiagramNode>(component);
			HashSet<DiagramLink> back = new HashSet<DiagramLink>();
			HashSet<DiagramNode> visited = new HashSet<DiagramNode>(), onPath = new HashSet<DiagramNode>();
			List<DiagramNode> order = new List<DiagramNode>();
			Action<DiagramNode> visit = null;
			visit = node =>
			{
				visited.Add(node);
				onPath.Add(node);
				foreach (DiagramLink link in node.OutgoingLinks.Where(l => set.Contains(l.Destination)))
				{
					if (onPath.Contains(link.Destination))
						back.Add(link);
					else if (!visited.Contains(link.Destination))
						visit(link.Destination);
				}
				onPath.Remove(node);
				order.Insert(0, node);
			};
			IEnumerable<DiagramNode> starts = Root != null && set.Contains(Root) ? new[] { Root }.Concat(component) : component;
			foreach (DiagramNode node in starts.OrderBy(n => n == Root ? 0 : n.IncomingLinks.Count(l => set.Contains(l.Origin)) == 0 ? 1 : 2))
				if (!visited.Contains(node))
					visit(node);
			Dictionary<DiagramNode, int> layer = component.ToDictionary(n => n, n => 0);
			foreach (DiagramNode node in order)
				foreach (DiagramLink link in node.OutgoingLinks.Where(l => set.Contains(l.Destination) && !back.Contains(l) && l.Destination != node))
					layer[link.Destination] = Math.Max(layer[link.Destination], layer[node] + 1);
			return layer;
		}
	}

	/// <summary>Puts the nodes on the points of a grid GridSize apart, breadth first from
	/// the root, then swaps nodes for as many iterations as it shortens the links.</summary>
	public class GridLayout : GraphLayout
	{
		public float GridSize { get; set; } = 25;
		public int Iterations { get; set; } = 1000;

		public override void Arrange(Diagram diagram)
		{
			List<List<DiagramNode>> components = Components(FreeNodes(diagram));
			int total = Math.Max(1, Iterations) * components.Count, done = 0;
			Random random = new Random(0);
			foreach (List<DiagramNode> component in components)
			{
				int columns = (int)Math.Ceiling(Math.Sqrt(component.Count));
				List<DiagramNode> cells = new List<DiagramNode>(component);
				List<DiagramLink> links = Links(component).ToList();
				Func<double> cost = () => links.Sum(l =>
				{
					int a = cells.IndexOf(l.Origin), b = cells.IndexOf(l.Destination);
					return Math.Abs(a % columns - b % columns) + Math.Abs(a / columns - b / columns);
				});
				double current = cost();
				for (int i = 0; i < Iterations; i++)
				{
					int a = random.Next(cells.Count), b = random.Next(cells.Count);
					Swap(cells, a, b);
					double changed = cost();
					if (changed <= current)
						current = changed;
					else
						Swap(cells, a, b);
					Report(++done, total);
				}
				for (int i = 0; i < cells.Count; i++)
					Center(cells[i], new PointF(i % columns * GridSize, i / columns * GridSize));
				foreach (DiagramLink link in links)
					link.Reshape(LinkStyle.Polyline, 1, false);
			}
			PlaceOnGrid(diagram, components);
		}

		/// <summary>Places the graphs as the base class does, then puts every node's centre
		/// back on the nearest grid point.</summary>
		private void PlaceOnGrid(Diagram diagram, List<List<DiagramNode>> components)
		{
			PlaceComponents(diagram, components);
			foreach (DiagramNode node in components.SelectMany(c => c))
			{
				PointF c = CenterOf(node);
				Center(node, new PointF((float)Math.Round(c.X / GridSize) * GridSize, (float)Math.Round(c.Y / GridSize) * GridSize));
			}
		}

		private static void Swap(List<DiagramNode> cells, int a, int b)
		{
			DiagramNode t = cells[a];
			cells[a] = cells[b];
			cells[b] = t;
		}
	}

	public class AnnealStatistics
	{
		public int EdgeCrossingsFound { get; internal set; }
	}

	/// <summary>Simulated annealing: moves one node at a time by a distance that shrinks
	/// with the temperature, keeping moves that lower the energy (crossings, link length,
	/// nodes too close) and, while it is hot, some that raise it.</summary>
	public class AnnealLayout : GraphLayout
	{
		public double InitialTemperature { get; set; } = 100;
		public int Stages { get; set; } = 20;
		public bool GatherStatistics { get; set; }

		/// <summary>Whether the nodes start from random places rather than their own.</summary>
		public bool Randomize { get; set; } = true;
		public AnnealStatistics Statistics { get; private set; }

		public override void Arrange(Diagram diagram)
		{
			List<List<DiagramNode>> components = Components(FreeNodes(diagram));
			Random random = new Random(0);
			int crossings = 0, done = 0, total = Math.Max(1, Stages) * components.Count;
			foreach (List<DiagramNode> component in components)
			{
				List<DiagramLink> links = Links(component).ToList();
				float spread = (float)Math.Sqrt(component.Count) * 30;
				Dictionary<DiagramNode, PointF> p = component.ToDictionary(n => n, n => Randomize ?
					new PointF((float)random.NextDouble() * spread, (float)random.NextDouble() * spread) : CenterOf(n));
				double temperature = InitialTemperature;
				for (int stage = 0; stage < Stages; stage++)
				{
					for (int move = 0; move < component.Count * 30; move++)
					{
						DiagramNode node = component[random.Next(component.Count)];
						PointF old = p[node];
						double before = Energy(node, p, component, links);
						double step = 3 + temperature / InitialTemperature * spread / 2;
						p[node] = new PointF(old.X + (float)((random.NextDouble() * 2 - 1) * step), old.Y + (float)((random.NextDouble() * 2 - 1) * step));
						double delta = Energy(node, p, component, links) - before;
						if (delta > 0 && random.NextDouble() >= Math.Exp(-delta / Math.Max(temperature, 1e-6)))
							p[node] = old;
					}
					temperature *= 0.75;
					Report(++done, total);
				}
				foreach (DiagramNode node in component)
					Center(node, p[node]);
				foreach (DiagramLink link in links)
					link.Reshape(LinkStyle.Polyline, 1, false);
				crossings += Crossings(links, p);
			}
			PlaceComponents(diagram, components);
			Statistics = GatherStatistics ? new AnnealStatistics { EdgeCrossingsFound = crossings } : null;
		}

		/// <summary>The node's share of the energy.</summary>
		private double Energy(DiagramNode node, Dictionary<DiagramNode, PointF> p, List<DiagramNode> component, List<DiagramLink> links)
		{
			double energy = 0;
			foreach (DiagramNode other in component)
				if (other != node)
				{
					double d = SpringLayout.Length(SpringLayout.Sub(p[node], p[other]));
					float room = (node.Bounds.Width + other.Bounds.Width) / 2 + 10;
					if (d < room)
						energy += (room - d) * 20;
				}
			foreach (DiagramLink link in links.Where(l => l.Origin == node || l.Destination == node))
			{
				energy += SpringLayout.Length(SpringLayout.Sub(p[link.Origin], p[link.Destination]));
				foreach (DiagramLink other in links)
					if (Cross(link, other, p))
						energy += 200;
			}
			return energy;
		}

		internal static int Crossings(List<DiagramLink> links, Dictionary<DiagramNode, PointF> p)
		{
			int count = 0;
			for (int a = 0; a < links.Count; a++)
				for (int b = a + 1; b < links.Count; b++)
					if (Cross(links[a], links[b], p))
						count++;
			return count;
		}

		private static bool Cross(DiagramLink a, DiagramLink b, Dictionary<DiagramNode, PointF> p)
		{
			if (a == b || a.Origin == b.Origin || a.Origin == b.Destination || a.Destination == b.Origin || a.Destination == b.Destination)
				return false;
			return Sides(p[a.Origin], p[a.Destination], p[b.Origin], p[b.Destination]) &&
				Sides(p[b.Origin], p[b.Destination], p[a.Origin], p[a.Destination]);
		}

		/// <summary>Whether c and d lie on different sides of the line through a and b.</summary>
		private static bool Sides(PointF a, PointF b, PointF c, PointF d)
		{
			double s1 = (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X);
			double s2 = (b.X - a.X) * (d.Y - a.Y) - (b.Y - a.Y) * (d.X - a.X);
			return s1 * s2 < 0;
		}
	}

	/// <summary>Places the nodes as a layered or grid layout does, then routes every link
	/// in horizontal and vertical segments.</summary>
	public class OrthogonalLayout : GraphLayout
	{
		public MindFusion.Layout.BaseLayout BaseLayout { get; set; }

		public override void Arrange(Diagram diagram)
		{
			GraphLayout placement = BaseLayout == MindFusion.Layout.BaseLayout.Grid ?
				(GraphLayout)new GridLayout { GridSize = 30 } : new LayeredLayout { LayerDistance = 15, NodeDistance = 15 };
			placement.Root = Root;
			placement.Margins = Margins;
			placement.MultipleGraphsPlacement = MultipleGraphsPlacement;
			placement.Progress = Progress;
			placement.Arrange(diagram);
			foreach (DiagramLink link in Links(FreeNodes(diagram)))
				link.Route();
		}
	}
}
