// Stand-in for the diagramming library's drawing types (namespace MindFusion.Drawing):
// brushes and pens kept in diagram items, each making the GDI+ object it draws with,
// and the image alignment values.
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Drawing
{
	public abstract class Brush
	{
		/// <summary>The GDI+ brush that paints this brush over the bounds.</summary>
		public abstract System.Drawing.Brush CreateGdiBrush(RectangleF bounds);

		/// <summary>The string form that the brush's constructor reads, or null for a brush
		/// that has none.</summary>
		internal virtual string Format()
		{
			return null;
		}

		/// <summary>The brush of a string form that Format wrote.</summary>
		internal static Brush Parse(string value)
		{
			return value.Contains(";") ? (Brush)new LinearGradientBrush(value) : new SolidBrush(value);
		}
	}

	public class SolidBrush : Brush
	{
		public SolidBrush(Color color)
		{
			Color = color;
		}

		/// <summary>From the brush's string form: "#AARRGGBB".</summary>
		public SolidBrush(string value)
			: this(Color.FromArgb(System.Convert.ToInt32(value.Substring(1), 16)))
		{
		}

		public Color Color { get; set; }
		public float Width { get; set; }

		/// <summary>Splits the line into parallel strokes, as GDI+ pens do.</summary>
		public float[] CompoundArray { get; set; }

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			return new System.Drawing.SolidBrush(Color);
		}

		internal override string Format()
		{
			return "#" + Color.ToArgb().ToString("X8");
		}
	}

	public class LinearGradientBrush : Brush
	{
		public LinearGradientBrush(Color color1, Color color2, float angle)
		{
			this.color1 = color1;
			this.color2 = color2;
			this.angle = angle;
		}

		/// <summary>From the brush's string form: "angle;#AARRGGBB;#AARRGGBB;...".</summary>
		public LinearGradientBrush(string value)
		{
			string[] parts = value.Split(';');
			angle = float.Parse(parts[0], System.Globalization.CultureInfo.InvariantCulture);
			color1 = Color.FromArgb(System.Convert.ToInt32(parts[1].Substring(1), 16));
			color2 = Color.FromArgb(System.Convert.ToInt32(parts[2].Substring(1), 16));
		}

		private Color color1, color2;
		private float angle;

		/// <summary>The start and end colours.</summary>
		public Color[] LinearColors
		{
			get { return new Color[] { color1, color2 }; }
		}

		/// <summary>Colours at positions along the gradient, replacing the two of LinearColors.</summary>
		public ColorBlend InterpolationColors { get; set; }

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			if (bounds.Width <= 0 || bounds.Height <= 0)
				return new System.Drawing.SolidBrush(color1);
			System.Drawing.Drawing2D.LinearGradientBrush brush = new System.Drawing.Drawing2D.LinearGradientBrush(bounds, color1, color2, angle);
			if (InterpolationColors != null)
				brush.InterpolationColors = InterpolationColors;
			return brush;
		}

		internal override string Format()
		{
			return angle.ToString(System.Globalization.CultureInfo.InvariantCulture) + ";#" +
				color1.ToArgb().ToString("X8") + ";#" + color2.ToArgb().ToString("X8") + ";";
		}
	}

	public class HatchBrush : Brush
	{
		public HatchBrush(HatchStyle style, Color foreColor, Color backColor)
		{
			this.style = style;
			this.foreColor = foreColor;
			this.backColor = backColor;
		}

		private HatchStyle style;
		private Color foreColor, backColor;

		public Color BackgroundColor
		{
			get { return backColor; }
		}

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			return new System.Drawing.Drawing2D.HatchBrush(style, foreColor, backColor);
		}
	}

	/// <summary>Fades from the centre colour in the middle of the filled area to the
	/// surround colour at its edge.</summary>
	public class PathGradientBrush : Brush
	{
		public PathGradientBrush(Color centerColor, Color surroundColor)
		{
			CenterColor = centerColor;
			this.surroundColor = surroundColor;
		}

		public Color CenterColor { get; set; }

		private Color surroundColor;

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			using (GraphicsPath path = new GraphicsPath())
			{
				path.AddEllipse(bounds);
				System.Drawing.Drawing2D.PathGradientBrush brush = new System.Drawing.Drawing2D.PathGradientBrush(path);
				brush.CenterColor = CenterColor;
				brush.SurroundColors = new Color[] { surroundColor };
				return brush;
			}
		}
	}

	/// <summary>Tiles an image, at its size in millimetres, from the top-left corner of
	/// the filled area.</summary>
	public class TextureBrush : Brush
	{
		public TextureBrush(Image image)
		{
			this.image = image;
		}

		private Image image;

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			System.Drawing.TextureBrush brush = new System.Drawing.TextureBrush(image);
			brush.TranslateTransform(bounds.X, bounds.Y);
			brush.ScaleTransform(25.4f / image.HorizontalResolution, 25.4f / image.VerticalResolution);
			return brush;
		}
	}

	public class Pen
	{
		public Pen(Color color)
		{
			Color = color;
		}

		public Pen(Color color, float width)
			: this(color)
		{
			Width = width;
		}

		/// <summary>From the pen's string form, fields separated by '/'; the stand-in reads
		/// the colour, the field in "#AARRGGBB" form.</summary>
		public Pen(string value)
			: this(Color.Black)
		{
			foreach (string field in value.Split('/'))
				if (field.StartsWith("#"))
					Color = Color.FromArgb(System.Convert.ToInt32(field.Substring(1), 16));
		}

		public Color Color { get; set; }
		public float Width { get; set; }

		/// <summary>Splits the line into parallel strokes, as GDI+ pens do.</summary>
		public float[] CompoundArray { get; set; }

		public object Clone()
		{
			return MemberwiseClone();
		}
	}

	public enum ImageAlign
	{
		TopLeft,
		Center,
		Fit,
		Stretch,
		Tile
	}
}
