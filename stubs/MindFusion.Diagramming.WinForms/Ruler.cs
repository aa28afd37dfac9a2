// Stand-in for the diagramming library's ruler: a container for a DiagramView that draws
// scales above and to the left of it in the chosen unit, following the view's scrolling
// and zoom; each scale can be hidden.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public enum RulerUnit
	{
		Millimeter,
		Inch,
		Point,
		Pixel,
		Percent
	}

	public class Ruler : Panel
	{
		public Ruler()
		{
			DoubleBuffered = true;
			ResizeRedraw = true;
			UpdatePadding();
		}

		private const int Breadth = 18;

		/// <summary>The unit of the scales' numbers; Percent counts the diagram's width and
		/// height as 100.</summary>
		public RulerUnit Unit
		{
			get { return unit; }
			set { unit = value; Invalidate(); }
		}

		public bool HorizontalScaleVisible
		{
			get { return horizontal; }
			set { horizontal = value; UpdatePadding(); }
		}

		public bool VerticalScaleVisible
		{
			get { return vertical; }
			set { vertical = value; UpdatePadding(); }
		}

		/// <summary>Whether the corner between the scales shows an icon; the stand-in's stays empty.</summary>
		public bool ShowIcon { get; set; }

		/// <summary>The colour of the scales' marks and numbers.</summary>
		public Color TextColor { get; set; } = SystemColors.ControlText;

		private void UpdatePadding()
		{
			Padding = new Padding(vertical ? Breadth : 0, horizontal ? Breadth : 0, 0, 0);
			Invalidate();
		}

		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);
			DiagramView view = e.Control as DiagramView;
			if (view != null)
			{
				this.view = view;
				view.Paint += (sender, args) => Invalidate(false);
			}
		}

		/// <summary>Units per millimetre along the scale whose diagram extent is given.</summary>
		private float UnitsPerMillimeter(float extent)
		{
			switch (unit)
			{
				case RulerUnit.Inch: return 1 / 25.4f;
				case RulerUnit.Point: return 72 / 25.4f;
				case RulerUnit.Pixel: return view.PixelsPerUnit;
				case RulerUnit.Percent: return 100 / extent;
				default: return 1;
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Graphics g = e.Graphics;
			if (horizontal)
				g.FillRectangle(SystemBrushes.Control, 0, 0, Width, Breadth);
			if (vertical)
				g.FillRectangle(SystemBrushes.Control, 0, 0, Breadth, Height);
			if (view == null || view.Diagram == null)
				return;
			RectangleF visible = view.VisibleRect, bounds = view.Diagram.Bounds;
			using (Pen pen = new Pen(TextColor))
			using (Brush brush = new SolidBrush(TextColor))
			{
				if (horizontal)
					DrawScale(g, pen, brush, visible.Left - bounds.Left, visible.Right - bounds.Left, bounds.Width, Padding.Left, true);
				if (vertical)
					DrawScale(g, pen, brush, visible.Top - bounds.Top, visible.Bottom - bounds.Top, bounds.Height, Padding.Top, false);
			}
		}

		/// <summary>Draws the ticks and numbers of one scale from the diagram offsets first to
		/// last (in millimetres), the numbers at least 50 pixels apart.</summary>
		private void DrawScale(Graphics g, Pen pen, Brush brush, float first, float last, float extent, int start, bool across)
		{
			float perMm = UnitsPerMillimeter(extent);
			float pixelsPerUnit = view.PixelsPerUnit / perMm;
			float labelStep = 1;
			while (labelStep * pixelsPerUnit < 50)
				labelStep *= labelStep.ToString(CultureInfo.InvariantCulture).StartsWith("2") ? 2.5f : 2;
			while (labelStep * pixelsPerUnit > 125 && labelStep > 0.01f)
				labelStep /= 2;
			float tick = labelStep / 5;
			for (float u = (float)Math.Floor(first * perMm / tick) * tick; u <= last * perMm; u += tick)
			{
				float p = start + (u / perMm - first) * view.PixelsPerUnit;
				if (p < start)
					continue;
				bool major = Math.Abs(Math.IEEERemainder(u, labelStep)) < tick / 2;
				int length = major ? Breadth / 2 : Breadth / 5;
				if (across)
					g.DrawLine(pen, p, Breadth - length, p, Breadth);
				else
					g.DrawLine(pen, Breadth - length, p, Breadth, p);
				if (major)
				{
					string text = Math.Round(u, 2).ToString(CultureInfo.InvariantCulture);
					if (across)
						g.DrawString(text, Font, brush, p + 1, 0);
					else
						g.DrawString(text, Font, brush, 0, p + 1);
				}
			}
		}

		private DiagramView view;
		private RulerUnit unit;
		private bool horizontal = true, vertical = true;
	}
}
