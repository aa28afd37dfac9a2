// Stand-in for the diagramming library's links: a polyline through control points between
// two nodes, whose ends stay on the nodes' bounds as they move, with an arrowhead at the
// destination; Route makes it horizontal and vertical segments.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Diagramming
{
	public partial class DiagramLink : DiagramItem
	{
		internal DiagramLink(Diagram diagram, DiagramNode origin, DiagramNode destination)
		{
			Parent = diagram;
			this.origin = origin;
			this.destination = destination;
			points.Add(Center(origin.Bounds));
			points.Add(Center(destination.Bounds));
			origin.links.Add(this);
			destination.links.Add(this);
			HeadShape = diagram.LinkHeadShape;
			Pen = (MindFusion.Drawing.Pen)diagram.LinkPen.Clone();
			HeadPen = (MindFusion.Drawing.Pen)diagram.LinkPen.Clone();
			Brush = diagram.LinkBrush;
			Style = diagram.LinkStyle;
			cascadeOrientation = diagram.LinkCascadeOrientation;
			UpdateEnds();
			if (Style == LinkStyle.Cascading)
				Cascade(diagram.LinkSegments);
			else if (diagram.LinkSegments > 1)
				SegmentCount = diagram.LinkSegments;
		}

		public ArrowHead HeadShape { get; set; }

		/// <summary>Fills the arrowhead.</summary>
		public MindFusion.Drawing.Brush Brush
		{
			get { return brush; }
			set { brush = value; Repaint(); }
		}

		private MindFusion.Drawing.Brush brush;

		/// <summary>Lays the link out in alternating horizontal and vertical segments, the
		/// first along the cascade orientation; three segments bend at the middle.</summary>
		private void Cascade(int segments)
		{
			PointF start = points[0], end = points[points.Count - 1];
			bool vertical = cascadeOrientation == Orientation.Vertical ||
				cascadeOrientation == Orientation.Auto && Math.Abs(end.Y - start.Y) > Math.Abs(end.X - start.X);
			points.Clear();
			points.Add(start);
			if (segments >= 3)
			{
				float middle = vertical ? (start.Y + end.Y) / 2 : (start.X + end.X) / 2;
				points.Add(vertical ? new PointF(start.X, middle) : new PointF(middle, start.Y));
				points.Add(vertical ? new PointF(end.X, middle) : new PointF(middle, end.Y));
			}
			else if (segments == 2)
				points.Add(vertical ? new PointF(start.X, end.Y) : new PointF(end.X, start.Y));
			points.Add(end);
			Repaint();
		}

		/// <summary>Gives the link the style and number of segments between its ends; a
		/// cascade starts across the orientation, its middle segment at the compact factor
		/// of the way from the origin.</summary>
		internal void Reshape(LinkStyle style, int segments, bool horizontal, float compact = 0.5f)
		{
			Style = style;
			points.RemoveRange(1, points.Count - 2);
			UpdateEnds();
			PointF start = points[0], end = points[1];
			if (style == LinkStyle.Polyline || segments < 2)
			{
				if (segments > 1)
					SegmentCount = (short)segments;
				return;
			}
			points.Clear();
			points.Add(start);
			if (style == LinkStyle.Bezier || segments >= 3)
			{
				float middle = horizontal ? start.X + (end.X - start.X) * compact : start.Y + (end.Y - start.Y) * compact;
				points.Add(horizontal ? new PointF(middle, start.Y) : new PointF(start.X, middle));
				points.Add(horizontal ? new PointF(middle, end.Y) : new PointF(end.X, middle));
			}
			else
				points.Add(horizontal ? new PointF(end.X, start.Y) : new PointF(start.X, end.Y));
			points.Add(end);
			Repaint();
		}

		public MindFusion.Drawing.Pen Pen
		{
			get { return pen; }
			set { pen = value; Repaint(); }
		}

		private MindFusion.Drawing.Pen pen;

		/// <summary>Outlines the arrowhead.</summary>
		public MindFusion.Drawing.Pen HeadPen { get; set; }

		/// <summary>Drawn at the middle of the link.</summary>
		public string Text { get; set; } = "";

		/// <summary>What the diagram's DrawLink handlers draw for this link.</summary>
		public CustomDraw CustomDraw { get; set; }

		/// <summary>The rows of table ends the link starts and ends at; -1 for the table as a whole.</summary>
		internal int OriginIndex = -1, DestinationIndex = -1;

		public DiagramNode Origin
		{
			get { return origin; }
		}

		public DiagramNode Destination
		{
			get { return destination; }
		}

		public LinkStyle Style { get; set; }
		public bool AutoRoute { get; set; }

		/// <summary>The points the link passes through, from origin to destination.</summary>
		public List<PointF> ControlPoints
		{
			get { return points; }
		}

		/// <summary>Setting the count spreads that many segments evenly between the ends.</summary>
		public short SegmentCount
		{
			get { return (short)(points.Count - 1); }
			set
			{
				PointF first = points[0], last = points[points.Count - 1];
				points.Clear();
				for (int i = 0; i <= value; i++)
					points.Add(new PointF(first.X + (last.X - first.X) * i / value, first.Y + (last.Y - first.Y) * i / value));
				Repaint();
			}
		}

		/// <summary>Routes the link between its end points in horizontal and vertical
		/// segments, leaving and entering in the directions of the diagram's
		/// RoutingOptions (Auto takes the longer distance); where that way crosses other
		/// nodes, it goes round them.</summary>
		public void Route()
		{
			PointF start = points[0], end = points[points.Count - 1];
			RoutingOptions options = Parent.RoutingOptions;
			bool wide = Math.Abs(end.X - start.X) >= Math.Abs(end.Y - start.Y);
			bool startHorizontal = options.StartOrientation == Orientation.Auto ? wide : options.StartOrientation == Orientation.Horizontal;
			bool endHorizontal = options.EndOrientation == Orientation.Auto ? wide : options.EndOrientation == Orientation.Horizontal;
			List<PointF> way = new List<PointF> { start };
			if (startHorizontal && endHorizontal)
			{
				float x = (start.X + end.X) / 2;
				way.Add(new PointF(x, start.Y));
				way.Add(new PointF(x, end.Y));
			}
			else if (!startHorizontal && !endHorizontal)
			{
				float y = (start.Y + end.Y) / 2;
				way.Add(new PointF(start.X, y));
				way.Add(new PointF(end.X, y));
			}
			else
				way.Add(startHorizontal ? new PointF(end.X, start.Y) : new PointF(start.X, end.Y));
			way.Add(end);
			if (Router.Crosses(this, way))
				way = Router.Find(this, start, end, options.StartOrientation == Orientation.Auto ? (bool?)null : startHorizontal,
					options.EndOrientation == Orientation.Auto ? (bool?)null : endHorizontal) ?? way;
			points.Clear();
			points.AddRange(way);
			Repaint();
			if (subordinateGroup != null)
				subordinateGroup.Update();
		}

		/// <summary>Redraws the link along its control points as they were set.</summary>
		public void UpdateFromPoints()
		{
			Repaint();
		}

		/// <summary>Moves the end points onto the nodes' bounds, towards their neighbours.</summary>
		internal void UpdateEnds()
		{
			int last = points.Count - 1;
			PointF next = last > 1 ? points[1] : Center(destination.Bounds);
			PointF previous = last > 1 ? points[last - 1] : Center(origin.Bounds);
			RectangleF o = origin.Bounds, d = destination.Bounds;
			points[0] = origin.AnchorPattern == AnchorPattern.TopInBottomOut ?
				new PointF(o.X + o.Width / 2, o.Bottom) : Exit(o, next);
			points[last] = destination.AnchorPattern == AnchorPattern.TopInBottomOut ?
				new PointF(d.X + d.Width / 2, d.Top) : Exit(d, previous);
			if (Style == LinkStyle.Cascading && last >= 2 && Parent != null && Parent.DynamicLinks)
				Cascade(last);
			Repaint();
			if (subordinateGroup != null)
				subordinateGroup.Update();
		}

		private static PointF Center(RectangleF r)
		{
			return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2);
		}

		/// <summary>Where the line from the rectangle's centre to the point leaves it.</summary>
		private static PointF Exit(RectangleF r, PointF toward)
		{
			PointF c = Center(r);
			float dx = toward.X - c.X, dy = toward.Y - c.Y;
			if (dx == 0 && dy == 0)
				return c;
			float t = Math.Min(
				dx == 0 ? float.MaxValue : r.Width / 2 / Math.Abs(dx),
				dy == 0 ? float.MaxValue : r.Height / 2 / Math.Abs(dy));
			t = Math.Min(t, 1);
			return new PointF(c.X + dx * t, c.Y + dy * t);
		}

		internal override RectangleF GetBounds()
		{
			float left = float.MaxValue, top = float.MaxValue, right = float.MinValue, bottom = float.MinValue;
			foreach (PointF p in points)
			{
				left = Math.Min(left, p.X);
				top = Math.Min(top, p.Y);
				right = Math.Max(right, p.X);
				bottom = Math.Max(bottom, p.Y);
			}
			return RectangleF.FromLTRB(left, top, right, bottom);
		}

		internal override bool HitTest(PointF point)
		{
			using (GraphicsPath path = new GraphicsPath())
			using (System.Drawing.Pen pen = new System.Drawing.Pen(Color.Black, 2))
			{
				path.AddLines(points.ToArray());
				return path.IsOutlineVisible(point, pen);
			}
		}

		internal override void Draw(Canvas canvas, RenderOptions options)
		{
			if (CustomDraw == CustomDraw.Full)
			{
				Parent.RaiseDrawLink(canvas, this, false);
				return;
			}
			using (GraphicsPath path = new GraphicsPath())
			{
				if (Style == LinkStyle.Bezier && points.Count % 3 == 1)
					path.AddBeziers(points.ToArray());
				else
					path.AddLines(points.ToArray());
				canvas.DrawPath(Pen, path);
			}
			if (!string.IsNullOrEmpty(Text))
			{
				int middle = (points.Count - 1) / 2;
				PointF a = points[middle], b = points[middle + 1];
				PointF center = new PointF((a.X + b.X) / 2, (a.Y + b.Y) / 2);
				canvas.DrawText(Text, false, Parent.Font, Color.Black, new RectangleF(center.X - 20, center.Y - 5, 40, 5));
			}
			DrawHead(canvas);
			if (CustomDraw == CustomDraw.Additional)
				Parent.RaiseDrawLink(canvas, this, false);
		}

		private void DrawHead(Canvas canvas)
		{
			PointF end = points[points.Count - 1], from = points[points.Count - 2];
			float dx = end.X - from.X, dy = end.Y - from.Y;
			float length = (float)Math.Sqrt(dx * dx + dy * dy);
			if (length == 0 || HeadShape == ArrowHead.None)
				return;
			dx *= HeadSize / length;
			dy *= HeadSize / length;
			PointF left = new PointF(end.X - dx - dy / 2, end.Y - dy + dx / 2);
			PointF right = new PointF(end.X - dx + dy / 2, end.Y - dy - dx / 2);
			using (GraphicsPath head = new GraphicsPath())
			{
				if (HeadShape == ArrowHead.LineEnds)
				{
					head.AddLine(left, end);
					head.AddLine(end, right);
					canvas.DrawPath(HeadPen, head);
					return;
				}
				if (HeadShape == ArrowHead.PointerArrow)
					head.AddPolygon(new PointF[] { end, left, new PointF(end.X - dx / 2, end.Y - dy / 2), right });
				else if (HeadShape == ArrowHead.Diamond)
					head.AddPolygon(new PointF[] { end, left, new PointF(end.X - 2 * dx, end.Y - 2 * dy), right });
				else
					head.AddPolygon(new PointF[] { end, left, right });
				if (HeadShape == ArrowHead.Diamond && Brush != null)
					canvas.FillPath(Brush, head);
				else
					canvas.FillPath(HeadPen.Color, head);
				canvas.DrawPath(HeadPen, head);
			}
		}

		private const float HeadSize = 3;

		private DiagramNode origin, destination;
		private Orientation cascadeOrientation;
		private List<PointF> points = new List<PointF>();
	}
}
