// Stand-in for the diagramming library's graph search: paths and cycles along the links
// of a diagram, followed from origin to destination. It lives in this assembly, in the
// diagram's namespace, so that parts referencing only the model (010's Settings, which also
// imports System.IO) see no second Path.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace MindFusion.Diagramming
{
	/// <summary>A walk through the diagram: its nodes in order and the links between them.</summary>
	public class Path
	{
		internal Path(IEnumerable<DiagramLink> links)
		{
			foreach (DiagramLink link in links)
				Links.Add(link);
			if (Links.Count > 0)
				Nodes.Add(Links[0].Origin);
			foreach (DiagramLink link in Links)
				Nodes.Add(link.Destination);
		}

		public DiagramNodeCollection Nodes { get; } = new DiagramNodeCollection();
		public DiagramLinkCollection Links { get; } = new DiagramLinkCollection();
	}

	public class PathCollection : Collection<Path>
	{
	}

	public class PathFinder
	{
		public PathFinder(Diagram diagram)
		{
			this.diagram = diagram;
		}

		/// <summary>The path with the fewest links from one node to the other (breadth-first),
		/// or null when there is none.</summary>
		public Path FindShortestPath(DiagramNode from, DiagramNode to)
		{
			Dictionary<DiagramNode, DiagramLink> reachedBy = new Dictionary<DiagramNode, DiagramLink>();
			Queue<DiagramNode> queue = new Queue<DiagramNode>();
			HashSet<DiagramNode> seen = new HashSet<DiagramNode> { from };
			queue.Enqueue(from);
			while (queue.Count > 0)
			{
				DiagramNode node = queue.Dequeue();
				if (node == to && node != from)
					break;
				foreach (DiagramLink link in Outgoing(node))
					if (seen.Add(link.Destination))
					{
						reachedBy[link.Destination] = link;
						queue.Enqueue(link.Destination);
					}
			}
			if (!reachedBy.ContainsKey(to))
				return null;
			List<DiagramLink> links = new List<DiagramLink>();
			for (DiagramNode node = to; node != from; node = reachedBy[node].Origin)
				links.Insert(0, reachedBy[node]);
			return new Path(links);
		}

		/// <summary>Every path from one node to the other that visits no node twice.</summary>
		public PathCollection FindAllPaths(DiagramNode from, DiagramNode to)
		{
			PathCollection paths = new PathCollection();
			Walk(from, to, new List<DiagramLink>(), new HashSet<DiagramNode> { from }, paths);
			return paths;
		}

		/// <summary>A cycle through the node, or null when there is none.</summary>
		public Path FindCycle(DiagramNode node)
		{
			PathCollection cycles = new PathCollection();
			Walk(node, node, new List<DiagramLink>(), new HashSet<DiagramNode>(), cycles, true);
			return cycles.Count > 0 ? cycles[0] : null;
		}

		/// <summary>Any cycle of the diagram, or null when it has none.</summary>
		public Path FindCycle()
		{
			foreach (DiagramNode node in diagram.Nodes)
			{
				Path cycle = FindCycle(node);
				if (cycle != null)
					return cycle;
			}
			return null;
		}

		/// <summary>Every cycle of the diagram once, each from its first node in the
		/// diagram's order.</summary>
		public PathCollection FindAllCycles()
		{
			PathCollection cycles = new PathCollection();
			List<DiagramNode> nodes = diagram.Nodes.ToList();
			for (int i = 0; i < nodes.Count; i++)
			{
				PathCollection found = new PathCollection();
				HashSet<DiagramNode> excluded = new HashSet<DiagramNode>(nodes.Take(i));
				Walk(nodes[i], nodes[i], new List<DiagramLink>(), excluded, found);
				foreach (Path cycle in found)
					cycles.Add(cycle);
			}
			return cycles;
		}

		/// <summary>Extends the walk along the links out of its last node, adding a path for
		/// each way that reaches the target without visiting a node twice.</summary>
		private bool Walk(DiagramNode node, DiagramNode target, List<DiagramLink> walk, HashSet<DiagramNode> visited,
			PathCollection found, bool firstOnly = false)
		{
			foreach (DiagramLink link in Outgoing(node))
			{
				walk.Add(link);
				if (link.Destination == target)
				{
					found.Add(new Path(walk));
					if (firstOnly)
						return true;
				}
				else if (visited.Add(link.Destination))
				{
					if (Walk(link.Destination, target, walk, visited, found, firstOnly))
						return true;
					visited.Remove(link.Destination);
				}
				walk.RemoveAt(walk.Count - 1);
			}
			return false;
		}

		private static IEnumerable<DiagramLink> Outgoing(DiagramNode node)
		{
			return node.links.Where(link => link.Origin == node).ToList();
		}

		private readonly Diagram diagram;
	}
}
