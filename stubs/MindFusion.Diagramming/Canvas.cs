// Stand-in for the diagramming library's rendering: items draw through a Canvas in diagram
// units, so that the same drawing goes to the screen, an image, SVG or PDF. Text is laid out
// here, styled text (<b>, <i>, <u>, <color=#RRGGBB>) included, as positioned runs.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Text.RegularExpressions;

namespace MindFusion.Diagramming
{
	internal abstract class Canvas
	{
		public abstract void FillPath(MindFusion.Drawing.Brush brush, GraphicsPath path);
		public abstract void FillPath(Color color, GraphicsPath path);
		public abstract void DrawPath(Color color, GraphicsPath path);

		/// <summary>Draws with the pen's colour; a canvas that can also draws its width and strokes.</summary>
		public virtual void DrawPath(MindFusion.Drawing.Pen pen, GraphicsPath path)
		{
			DrawPath(pen.Color, path);
		}
		public abstract void DrawText(TextRun run);
		public abstract void DrawImage(Image image, RectangleF bounds);

		/// <summary>Lets DrawBackground handlers draw on a System.Drawing.Graphics in
		/// diagram units.</summary>
		public abstract void DrawCustom(RectangleF bounds, Action<Graphics> draw);

		public void FillRectangle(Color color, RectangleF rect)
		{
			using (GraphicsPath path = new GraphicsPath())
			{
				path.AddRectangle(rect);
				FillPath(color, path);
			}
		}

		public void DrawRectangle(Color color, RectangleF rect)
		{
			using (GraphicsPath path = new GraphicsPath())
			{
				path.AddRectangle(rect);
				DrawPath(color, path);
			}
		}

		public void DrawText(string text, bool styled, Font font, Color color, RectangleF rect)
		{
			DrawText(text, styled, font, color, rect, null);
		}

		/// <summary>Draws the text aligned in the rectangle as the format says; null centres it.</summary>
		public void DrawText(string text, bool styled, Font font, Color color, RectangleF rect, StringFormat format)
		{
			foreach (TextRun run in TextLayout.Layout(text, styled, font, color, rect, format))
				DrawText(run);
		}

		/// <summary>Renders a fill or custom drawing into a bitmap in diagram units at the
		/// given resolution, for canvases that embed it as an image.</summary>
		public static Bitmap Rasterize(RectangleF bounds, float pixelsPerUnit, Color background, Action<Graphics> draw)
		{
			Bitmap bitmap = new Bitmap(
				Math.Max(1, (int)Math.Ceiling(bounds.Width * pixelsPerUnit)),
				Math.Max(1, (int)Math.Ceiling(bounds.Height * pixelsPerUnit)), PixelFormat.Format32bppArgb);
			bitmap.SetResolution(pixelsPerUnit * 25.4f, pixelsPerUnit * 25.4f);
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(background);
				g.SmoothingMode = SmoothingMode.AntiAlias;
				g.ScaleTransform(pixelsPerUnit, pixelsPerUnit);
				g.TranslateTransform(-bounds.X, -bounds.Y);
				draw(g);
			}
			return bitmap;
		}
	}

	/// <summary>Draws on a Graphics whose world unit is the millimetre.</summary>
	internal class GdiCanvas : Canvas
	{
		public GdiCanvas(Graphics graphics)
		{
			this.graphics = graphics;
		}

		public override void FillPath(MindFusion.Drawing.Brush brush, GraphicsPath path)
		{
			using (System.Drawing.Brush b = brush.CreateGdiBrush(path.GetBounds()))
				graphics.FillPath(b, path);
		}

		public override void FillPath(Color color, GraphicsPath path)
		{
			using (System.Drawing.Brush b = new System.Drawing.SolidBrush(color))
				graphics.FillPath(b, path);
		}

		public override void DrawPath(Color color, GraphicsPath path)
		{
			using (System.Drawing.Pen pen = new System.Drawing.Pen(color, 0))
				graphics.DrawPath(pen, path);
		}

		public override void DrawPath(MindFusion.Drawing.Pen pen, GraphicsPath path)
		{
			using (System.Drawing.Pen p = new System.Drawing.Pen(pen.Color, pen.Width))
			{
				if (pen.CompoundArray != null && pen.Width > 0)
					p.CompoundArray = pen.CompoundArray;
				graphics.DrawPath(p, path);
			}
		}

		public override void DrawText(TextRun run)
		{
			using (System.Drawing.Brush b = new System.Drawing.SolidBrush(run.Color))
				graphics.DrawString(run.Text, run.Font, b, run.Location, StringFormat.GenericTypographic);
			if (run.Font.Underline)
				using (System.Drawing.Pen pen = new System.Drawing.Pen(run.Color, 0))
					graphics.DrawLine(pen, run.Location.X, run.Baseline + 0.3f, run.Location.X + run.Width, run.Baseline + 0.3f);
		}

		public override void DrawImage(Image image, RectangleF bounds)
		{
			graphics.DrawImage(image, bounds);
		}

		public override void DrawCustom(RectangleF bounds, Action<Graphics> draw)
		{
			GraphicsState state = graphics.Save();
			draw(graphics);
			graphics.Restore(state);
		}

		private Graphics graphics;
	}

	/// <summary>A piece of text in one font and colour, placed at its top-left corner.</summary>
	internal class TextRun
	{
		public string Text;
		public Font Font;
		public Color Color;
		public PointF Location;
		public float Width;
		public float Baseline;
	}

	internal static class TextLayout
	{
		/// <summary>Wraps the text at word breaks into lines aligned in the rectangle as the
		/// format says; null centres them.</summary>
		public static List<TextRun> Layout(string text, bool styled, Font font, Color color, RectangleF rect, StringFormat format)
		{
			List<List<TextRun>> lines = new List<List<TextRun>>();
			List<TextRun> line = new List<TextRun>();
			float x = 0;
			lines.Add(line);
			foreach (TextRun word in Words(text, styled, font, color))
			{
				if (word.Text == "\n" || (x > 0 && x + Measure(word.Text.TrimEnd(), word.Font) > rect.Width))
				{
					line = new List<TextRun>();
					lines.Add(line);
					x = 0;
					if (word.Text == "\n")
						continue;
				}
				word.Width = Measure(word.Text, word.Font);
				word.Location.X = x;
				x += word.Width;
				line.Add(word);
			}

			List<TextRun> runs = new List<TextRun>();
			float lineHeight;
			using (Font world = new Font(font.FontFamily, SizeInUnits(font), font.Style, GraphicsUnit.World))
				lineHeight = world.GetHeight(Measurer);
			float y = rect.Y + (rect.Height - lineHeight * lines.Count) * Fraction(format == null ? StringAlignment.Center : format.LineAlignment);
			foreach (List<TextRun> l in lines)
			{
				float width = 0;
				foreach (TextRun run in l)
					width = run.Location.X + Measure(run.Text.TrimEnd(), run.Font);
				float left = rect.X + (rect.Width - width) * Fraction(format == null ? StringAlignment.Center : format.Alignment);
				foreach (TextRun run in l)
				{
					run.Location = new PointF(left + run.Location.X, y);
					FontFamily family = run.Font.FontFamily;
					run.Baseline = y + run.Font.Size * family.GetCellAscent(run.Font.Style) / family.GetEmHeight(run.Font.Style);
					runs.Add(run);
				}
				y += lineHeight;
			}
			return runs;
		}

		/// <summary>Splits the text into words, each with its trailing space and the style
		/// that the tags before it set.</summary>
		private static IEnumerable<TextRun> Words(string text, bool styled, Font font, Color color)
		{
			float size = SizeInUnits(font);
			FontStyle style = font.Style;
			Stack<Color> colors = new Stack<Color>();
			colors.Push(color);
			string[] parts = styled ? Regex.Split(text, "(<[^<>]*>)") : new string[] { text };
			foreach (string part in parts)
			{
				Match tag = styled ? Regex.Match(part, "^<(/?)(b|i|u|color)(=#([0-9a-fA-F]{6}))?>$") : Match.Empty;
				if (tag.Success)
				{
					bool close = tag.Groups[1].Value == "/";
					switch (tag.Groups[2].Value)
					{
						case "b": style = close ? style & ~FontStyle.Bold : style | FontStyle.Bold; break;
						case "i": style = close ? style & ~FontStyle.Italic : style | FontStyle.Italic; break;
						case "u": style = close ? style & ~FontStyle.Underline : style | FontStyle.Underline; break;
						default:
							if (close && colors.Count > 1)
								colors.Pop();
							else if (!close)
								colors.Push(Color.FromArgb(255, Color.FromArgb(Convert.ToInt32(tag.Groups[4].Value, 16))));
							break;
					}
					continue;
				}
				foreach (Match m in Regex.Matches(part, @"\n|[^ \n]+ *| +"))
					yield return new TextRun { Text = m.Value, Font = new Font(font.FontFamily, size, style, GraphicsUnit.World), Color = colors.Peek() };
			}
		}

		/// <summary>How much of the free space goes before the text.</summary>
		private static float Fraction(StringAlignment alignment)
		{
			return alignment == StringAlignment.Near ? 0 : alignment == StringAlignment.Far ? 1 : 0.5f;
		}

		/// <summary>Runs take world-unit fonts, which keep their size in millimetres under a
		/// Graphics scaled to the diagram.</summary>
		private static float SizeInUnits(Font font)
		{
			return font.Unit == GraphicsUnit.Point ? font.Size * 25.4f / 72 : font.Size;
		}

		/// <summary>The width of the text, its spaces included.</summary>
		public static float Measure(string text, Font font)
		{
			string trimmed = text.Trim(' ');
			float spaces = (text.Length - trimmed.Length) * (Width("a a", font) - Width("aa", font));
			return (trimmed.Length == 0 ? 0 : Width(trimmed, font)) + spaces;
		}

		/// <summary>Measured at a hundred times the size: fonts of a few units measure
		/// coarsely.</summary>
		private static float Width(string text, Font font)
		{
			using (Font large = new Font(font.FontFamily, font.Size * 100, font.Style, GraphicsUnit.World))
				return Measurer.MeasureString(text, large, PointF.Empty, StringFormat.GenericTypographic).Width / 100;
		}

		/// <summary>Measures world-unit fonts in their own units.</summary>
		private static readonly Graphics Measurer = Graphics.FromImage(new Bitmap(1, 1));
	}
}
