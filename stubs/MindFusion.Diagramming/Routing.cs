// Stand-in for the diagramming library's link routing: the cheapest way in horizontal and
// vertical steps on a grid over the diagram, around every node but the link's own ends, each
// bend costing some steps more.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MindFusion.Diagramming
{
	internal static class Router
	{
		private const float Step = 2, Margin = 1.5f;
		private const int BendCost = 4;
		private static readonly int[] dx = { 1, 0, -1, 0 }, dy = { 0, 1, 0, -1 };

		/// <summary>Whether the way passes through a node other than the link's ends.</summary>
		public static bool Crosses(DiagramLink link, List<PointF> way)
		{
			foreach (DiagramNode node in link.Parent.Nodes)
				if (node != link.Origin && node != link.Destination && node.Visible)
					for (int i = 1; i < way.Count; i++)
						if (Intersects(way[i - 1], way[i], node.Bounds))
							return true;
			return false;
		}

		private static bool Intersects(PointF a, PointF b, RectangleF r)
		{
			return Math.Max(a.X, b.X) >= r.Left && Math.Min(a.X, b.X) <= r.Right && Math.Max(a.Y, b.Y) >= r.Top && Math.Min(a.Y, b.Y) <= r.Bottom;
		}

		/// <summary>The points of an orthogonal way from start to end around the other nodes,
		/// or null when there is none; its first and last segments horizontal or vertical as
		/// given (null leaves them free).</summary>
		public static List<PointF> Find(DiagramLink link, PointF start, PointF end, bool? startHorizontal, bool? endHorizontal)
		{
			RectangleF area = RectangleF.Union(link.Parent.Bounds, RectangleF.FromLTRB(
				Math.Min(start.X, end.X) - Step, Math.Min(start.Y, end.Y) - Step, Math.Max(start.X, end.X) + Step, Math.Max(start.Y, end.Y) + Step));
			int columns = (int)(area.Width / Step) + 1, rows = (int)(area.Height / Step) + 1;
			bool[,] blocked = new bool[columns, rows];
			foreach (DiagramNode node in link.Parent.Nodes)
			{
				if (node == link.Origin || node == link.Destination || !node.Visible)
					continue;
				RectangleF r = node.Bounds;
				r.Inflate(Margin, Margin);
				for (int c = Math.Max(0, (int)((r.Left - area.X) / Step)); c < columns && area.X + c * Step <= r.Right; c++)
					for (int w = Math.Max(0, (int)((r.Top - area.Y) / Step)); w < rows && area.Y + w * Step <= r.Bottom; w++)
						if (r.Contains(area.X + c * Step, area.Y + w * Step))
							blocked[c, w] = true;
			}
			int fromColumn = (int)Math.Round((start.X - area.X) / Step), fromRow = (int)Math.Round((start.Y - area.Y) / Step);
			int toColumn = (int)Math.Round((end.X - area.X) / Step), toRow = (int)Math.Round((end.Y - area.Y) / Step);

			// Dijkstra over (cell, direction of arrival).
			int[] cost = new int[columns * rows * 4], previous = new int[columns * rows * 4];
			for (int i = 0; i < cost.Length; i++)
				cost[i] = int.MaxValue;
			SortedSet<Tuple<int, int>> open = new SortedSet<Tuple<int, int>>();
			for (int d = 0; d < 4; d++)
			{
				if (startHorizontal != null && (d % 2 == 0) != startHorizontal)
					continue;
				int state = (fromRow * columns + fromColumn) * 4 + d;
				cost[state] = 0;
				previous[state] = -1;
				open.Add(Tuple.Create(0, state));
			}
			int reached = -1;
			while (open.Count > 0)
			{
				Tuple<int, int> first = open.Min;
				open.Remove(first);
				int state = first.Item2, cell = state / 4, direction = state % 4;
				if (first.Item1 > cost[state])
					continue;
				if (cell == toRow * columns + toColumn && (endHorizontal == null || (direction % 2 == 0) == endHorizontal))
				{
					reached = state;
					break;
				}
				for (int d = 0; d < 4; d++)
				{
					int c = cell % columns + dx[d], w = cell / columns + dy[d];
					if (c < 0 || w < 0 || c >= columns || w >= rows || blocked[c, w] || d == (direction + 2) % 4
						|| previous[state] < 0 && d != direction)
						continue;
					int next = (w * columns + c) * 4 + d, step = first.Item1 + 1 + (d == direction ? 0 : BendCost);
					if (step < cost[next])
					{
						cost[next] = step;
						previous[next] = state;
						open.Add(Tuple.Create(step, next));
					}
				}
			}
			if (reached < 0)
				return null;

			// The corners of the way, its first and last runs moved onto start and end.
			List<int> states = new List<int>();
			for (int s = reached; s >= 0; s = previous[s])
				states.Insert(0, s);
			List<PointF> corners = new List<PointF>();
			for (int i = 1; i < states.Count - 1; i++)
				if (states[i] % 4 != states[i + 1] % 4)
					corners.Add(new PointF(area.X + states[i] / 4 % columns * Step, area.Y + states[i] / 4 / columns * Step));
			List<PointF> points = new List<PointF> { start };
			if (corners.Count == 0)
			{
				if (start.X != end.X && start.Y != end.Y)
				{
					bool horizontal = states.Count > 1 && states[1] % 2 == 0;
					float middle = horizontal ? (start.X + end.X) / 2 : (start.Y + end.Y) / 2;
					points.Add(horizontal ? new PointF(middle, start.Y) : new PointF(start.X, middle));
					points.Add(horizontal ? new PointF(middle, end.Y) : new PointF(end.X, middle));
				}
			}
			else
			{
				bool firstHorizontal = states[1] % 2 == 0, lastHorizontal = states[states.Count - 1] % 2 == 0;
				corners[0] = firstHorizontal ? new PointF(corners[0].X, start.Y) : new PointF(start.X, corners[0].Y);
				int last = corners.Count - 1;
				corners[last] = lastHorizontal ? new PointF(corners[last].X, end.Y) : new PointF(end.X, corners[last].Y);
				points.AddRange(corners);
			}
			points.Add(end);
			return points;
		}
	}
}
