// Stand-in for the diagramming library's node shapes: a shape is an outline, with lines
// drawn over it and an area for text, in a 0..100 square stretched over a node's bounds;
// Shape.Shapes lists the predefined ones.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Diagramming
{
	public abstract class ElementTemplate
	{
		internal abstract void AddTo(GraphicsPath path, RectangleF bounds);

		internal static PointF Map(float x, float y, RectangleF bounds)
		{
			return new PointF(bounds.X + x * bounds.Width / 100, bounds.Y + y * bounds.Height / 100);
		}
	}

	public class LineTemplate : ElementTemplate
	{
		public LineTemplate(float x1, float y1, float x2, float y2)
		{
			this.x1 = x1;
			this.y1 = y1;
			this.x2 = x2;
			this.y2 = y2;
		}

		internal override void AddTo(GraphicsPath path, RectangleF bounds)
		{
			path.AddLine(Map(x1, y1, bounds), Map(x2, y2, bounds));
		}

		private float x1, y1, x2, y2;
	}

	/// <summary>An elliptic arc in the 0..100 square, angles in degrees.</summary>
	internal class ArcTemplate : ElementTemplate
	{
		public ArcTemplate(float x, float y, float width, float height, float startAngle, float sweepAngle)
		{
			this.rect = new RectangleF(x, y, width, height);
			this.startAngle = startAngle;
			this.sweepAngle = sweepAngle;
		}

		internal override void AddTo(GraphicsPath path, RectangleF bounds)
		{
			PointF p = Map(rect.X, rect.Y, bounds);
			PointF q = Map(rect.Right, rect.Bottom, bounds);
			if (q.X - p.X > 0 && q.Y - p.Y > 0)
				path.AddArc(p.X, p.Y, q.X - p.X, q.Y - p.Y, startAngle, sweepAngle);
		}

		private RectangleF rect;
		private float startAngle, sweepAngle;
	}

	public class Shape
	{
		private Shape(string id, ElementTemplate[] outline)
		{
			this.id = id;
			this.outline = outline;
		}

		/// <summary>A shape with lines drawn over its fill and the area its text goes in.</summary>
		public Shape(ElementTemplate[] outline, ElementTemplate[] decorations, ElementTemplate[] textArea,
			FillMode fillMode, string id)
			: this(id, outline)
		{
			this.decorations = decorations;
			this.textArea = textArea;
			this.fillMode = fillMode;
		}

		/// <summary>A closed polygon through the given points, x and y in turn, in percent of
		/// the bounds.</summary>
		public Shape(byte[] outline)
			: this("", Polygon(System.Array.ConvertAll(outline, b => (float)b)))
		{
		}

		/// <summary>A closed polygon through the given 0..100 points.</summary>
		private Shape(string id, params float[] points)
			: this(id, Polygon(points))
		{
		}

		private static ElementTemplate[] Polygon(float[] points)
		{
			int n = points.Length / 2;
			ElementTemplate[] lines = new ElementTemplate[n];
			for (int i = 0; i < n; i++)
			{
				int j = (i + 1) % n;
				lines[i] = new LineTemplate(points[2 * i], points[2 * i + 1], points[2 * j], points[2 * j + 1]);
			}
			return lines;
		}

		public string Id
		{
			get { return id; }
		}

		/// <summary>The name shown for the shape in lists.</summary>
		public string DisplayName { get; set; }

		public static List<Shape> Shapes
		{
			get { return shapes; }
		}

		public static Shape FromId(string id)
		{
			foreach (Shape shape in shapes)
				if (shape.id == id)
					return shape;
			return null;
		}

		internal GraphicsPath CreatePath(RectangleF bounds)
		{
			return CreatePath(outline, bounds, true);
		}

		/// <summary>The decoration lines, not closed; null for none.</summary>
		internal GraphicsPath CreateDecorationPath(RectangleF bounds)
		{
			return decorations == null ? null : CreatePath(decorations, bounds, false);
		}

		/// <summary>Where the text goes: the bounds of the text area, else all of them.</summary>
		internal RectangleF GetTextRect(RectangleF bounds)
		{
			if (textArea == null)
				return bounds;
			using (GraphicsPath path = CreatePath(textArea, bounds, true))
				return path.GetBounds();
		}

		private GraphicsPath CreatePath(ElementTemplate[] elements, RectangleF bounds, bool closed)
		{
			GraphicsPath path = new GraphicsPath(fillMode);
			foreach (ElementTemplate element in elements)
			{
				if (!closed)
					path.StartFigure();
				element.AddTo(path, bounds);
			}
			if (closed)
				path.CloseFigure();
			return path;
		}

		private string id;
		private ElementTemplate[] outline, decorations, textArea;
		private FillMode fillMode = FillMode.Alternate;

		private static List<Shape> shapes = new List<Shape>
		{
			new Shape("Rectangle", 0, 0, 100, 0, 100, 100, 0, 100),
			new Shape("Ellipse", new ElementTemplate[] { new ArcTemplate(0, 0, 100, 100, 0, 360) }),
			new Shape("RoundRect", new ElementTemplate[] {
				new ArcTemplate(0, 0, 20, 20, 180, 90), new ArcTemplate(80, 0, 20, 20, 270, 90),
				new ArcTemplate(80, 80, 20, 20, 0, 90), new ArcTemplate(0, 80, 20, 20, 90, 90) }),
			new Shape("Decision", 50, 0, 100, 50, 50, 100, 0, 50),
			new Shape("Triangle", 50, 0, 100, 100, 0, 100),
			new Shape("RightTriangle", 0, 0, 100, 100, 0, 100),
			new Shape("Pentagon", 50, 0, 100, 38, 81, 100, 19, 100, 0, 38),
			new Shape("Hexagon", 25, 0, 75, 0, 100, 50, 75, 100, 25, 100, 0, 50),
			new Shape("Octagon", 30, 0, 70, 0, 100, 30, 100, 70, 70, 100, 30, 100, 0, 70, 0, 30),
			new Shape("Parallelogram", 25, 0, 100, 0, 75, 100, 0, 100),
			new Shape("Trapezoid", 20, 0, 80, 0, 100, 100, 0, 100),
			new Shape("Cross", 33, 0, 67, 0, 67, 33, 100, 33, 100, 67, 67, 67, 67, 100, 33, 100, 33, 67, 0, 67, 0, 33, 33, 33),
			new Shape("Star", 50, 0, 61, 35, 98, 35, 68, 57, 79, 91, 50, 70, 21, 91, 32, 57, 2, 35, 39, 35),
			new Shape("RightArrow", 0, 25, 60, 25, 60, 0, 100, 50, 60, 100, 60, 75, 0, 75),
			new Shape("LeftArrow", 100, 25, 40, 25, 40, 0, 0, 50, 40, 100, 40, 75, 100, 75),
			new Shape("Document", new ElementTemplate[] {
				new LineTemplate(0, 0, 100, 0), new LineTemplate(100, 0, 100, 85),
				new ArcTemplate(50, 70, 50, 30, 0, 180), new ArcTemplate(0, 70, 50, 30, 0, -180),
				new LineTemplate(0, 85, 0, 0) })
		};
	}
}
