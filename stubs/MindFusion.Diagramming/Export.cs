// Stand-in for the diagramming library's SVG and PDF exporters: each draws the whole
// diagram through a Canvas that writes the file's own vector commands and text. Fills
// other than solid colours, images and what DrawBackground handlers draw on their
// Graphics go into the file as embedded images.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Security;
using System.Text;

namespace MindFusion.Diagramming.Export
{
	/// <summary>Writes coordinates, colours and the outlines of GraphicsPaths.</summary>
	internal abstract class FileCanvas : Canvas
	{
		/// <summary>Image pixels per diagram unit for rasterized fills and drawings.</summary>
		protected const float RasterResolution = 8;

		internal static string F(float value)
		{
			return value.ToString("0.###", CultureInfo.InvariantCulture);
		}

		/// <summary>Calls move, line, curve and close for the path's figures.</summary>
		protected static void Outline(GraphicsPath path, Action<PointF> move, Action<PointF> line,
			Action<PointF, PointF, PointF> curve, Action close)
		{
			if (path.PointCount == 0)
				return;
			PointF[] points = path.PathPoints;
			byte[] types = path.PathTypes;
			for (int i = 0; i < points.Length; i++)
			{
				int type = types[i] & 7;
				if (type == 0)
					move(points[i]);
				else if (type == 3)
				{
					curve(points[i], points[i + 1], points[i + 2]);
					i += 2;
				}
				else
					line(points[i]);
				if ((types[i] & 0x80) != 0)
					close();
			}
		}

		public override void FillPath(MindFusion.Drawing.Brush brush, GraphicsPath path)
		{
			if (brush is MindFusion.Drawing.SolidBrush)
			{
				FillPath(((MindFusion.Drawing.SolidBrush)brush).Color, path);
				return;
			}
			RectangleF bounds = path.GetBounds();
			using (System.Drawing.Brush b = brush.CreateGdiBrush(bounds))
			using (Bitmap image = Rasterize(bounds, RasterResolution, Color.Transparent, g => g.FillRectangle(b, bounds)))
				DrawImage(image, bounds, path);
		}

		public override void DrawImage(Image image, RectangleF bounds)
		{
			DrawImage(image, bounds, null);
		}

		public override void DrawCustom(RectangleF bounds, Action<Graphics> draw)
		{
			using (Bitmap image = Rasterize(bounds, RasterResolution, Color.Transparent, draw))
				DrawImage(image, bounds);
		}

		/// <summary>Draws the image stretched over the bounds, clipped to the path if any.</summary>
		protected abstract void DrawImage(Image image, RectangleF bounds, GraphicsPath clip);
	}

	public class SvgExporter
	{
		/// <summary>When set, images are written to PNG files beside the SVG file instead
		/// of into it.</summary>
		public bool ExternalImages { get; set; }

		public void Export(Diagram diagram, string fileName)
		{
			RectangleF b = diagram.Bounds;
			SvgCanvas canvas = new SvgCanvas(ExternalImages ? fileName : null);
			diagram.Draw(canvas, new RenderOptions());
			using (StreamWriter writer = new StreamWriter(fileName, false, new UTF8Encoding(false)))
			{
				writer.WriteLine("<?xml version=\"1.0\" encoding=\"utf-8\"?>");
				writer.WriteLine("<svg xmlns=\"http://www.w3.org/2000/svg\" xmlns:xlink=\"http://www.w3.org/1999/xlink\" " +
					"width=\"{0}mm\" height=\"{1}mm\" viewBox=\"{2} {3} {0} {1}\">",
					F(b.Width), F(b.Height), F(b.X), F(b.Y));
				writer.Write(canvas.Body);
				writer.WriteLine("</svg>");
			}
		}

		private static string F(float value)
		{
			return FileCanvas.F(value);
		}
	}

	internal class SvgCanvas : FileCanvas
	{
		/// <param name="fileName">The SVG file, beside which images are written; null
		/// embeds them.</param>
		public SvgCanvas(string fileName)
		{
			this.fileName = fileName;
		}

		public StringBuilder Body = new StringBuilder();

		private static string Data(GraphicsPath path)
		{
			StringBuilder d = new StringBuilder();
			Outline(path,
				p => d.Append("M" + F(p.X) + " " + F(p.Y)),
				p => d.Append("L" + F(p.X) + " " + F(p.Y)),
				(p, q, r) => d.Append("C" + F(p.X) + " " + F(p.Y) + " " + F(q.X) + " " + F(q.Y) + " " + F(r.X) + " " + F(r.Y)),
				() => d.Append("Z"));
			return d.ToString();
		}

		private static string Paint(string attribute, Color color)
		{
			return string.Format("{0}=\"#{1:X2}{2:X2}{3:X2}\" {0}-opacity=\"{4}\"",
				attribute, color.R, color.G, color.B, F(color.A / 255f));
		}

		public override void FillPath(Color color, GraphicsPath path)
		{
			Body.AppendFormat("<path d=\"{0}\" {1} fill-rule=\"{2}\"/>\n", Data(path), Paint("fill", color),
				path.FillMode == FillMode.Alternate ? "evenodd" : "nonzero");
		}

		public override void DrawPath(Color color, GraphicsPath path)
		{
			// Every outline gets a stroke 0.2 units wide whatever the node's pen, unlike the
			// library's SVG export, which draws each pen at its own width.
			Body.AppendFormat("<path d=\"{0}\" fill=\"none\" {1} stroke-width=\"0.2\"/>\n",
				Data(path), Paint("stroke", color));
		}

		public override void DrawText(TextRun run)
		{
			Font font = run.Font;
			float size = font.Size;
			Body.AppendFormat("<text x=\"{0}\" y=\"{1}\" font-family=\"{2}\" font-size=\"{3}\"{4}{5}{6} {7} xml:space=\"preserve\">{8}</text>\n",
				F(run.Location.X), F(run.Baseline), SecurityElement.Escape(font.FontFamily.Name), F(size),
				font.Bold ? " font-weight=\"bold\"" : "", font.Italic ? " font-style=\"italic\"" : "",
				font.Underline ? " text-decoration=\"underline\"" : "", Paint("fill", run.Color),
				SecurityElement.Escape(run.Text));
		}

		protected override void DrawImage(Image image, RectangleF bounds, GraphicsPath clip)
		{
			string clipAttribute = "";
			if (clip != null)
			{
				string id = "clip" + ++clips;
				Body.AppendFormat("<clipPath id=\"{0}\"><path d=\"{1}\"/></clipPath>\n", id, Data(clip));
				clipAttribute = " clip-path=\"url(#" + id + ")\"";
			}
			string href;
			if (fileName != null)
			{
				href = System.IO.Path.GetFileNameWithoutExtension(fileName) + "_" + ++images + ".png";
				image.Save(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(fileName)), href), ImageFormat.Png);
			}
			else
			{
				using (MemoryStream png = new MemoryStream())
				{
					image.Save(png, ImageFormat.Png);
					href = "data:image/png;base64," + Convert.ToBase64String(png.ToArray());
				}
			}
			Body.AppendFormat("<image x=\"{0}\" y=\"{1}\" width=\"{2}\" height=\"{3}\" preserveAspectRatio=\"none\" xlink:href=\"{4}\"{5}/>\n",
				F(bounds.X), F(bounds.Y), F(bounds.Width), F(bounds.Height), href, clipAttribute);
		}

		private string fileName;
		private int clips, images;
	}

	/// <summary>Writes a one-page PDF as big as the diagram, with the standard fonts.</summary>
	public class PdfExporter
	{
		public void Export(Diagram diagram, string fileName)
		{
			PdfCanvas canvas = new PdfCanvas(diagram.Bounds);
			diagram.Draw(canvas, new RenderOptions());
			File.WriteAllBytes(fileName, canvas.ToPdf());
		}
	}

	internal class PdfCanvas : FileCanvas
	{
		/// <summary>PDF points per millimetre.</summary>
		private const float K = 72 / 25.4f;

		public PdfCanvas(RectangleF bounds)
		{
			this.bounds = bounds;
			// Diagram units, y down, to points, y up.
			content.AppendFormat("{0} 0 0 {1} {2} {3} cm\n", F(K), F(-K), F(-bounds.X * K), F((bounds.Y + bounds.Height) * K));
		}

		private void AppendPath(GraphicsPath path)
		{
			Outline(path,
				p => content.Append(F(p.X) + " " + F(p.Y) + " m\n"),
				p => content.Append(F(p.X) + " " + F(p.Y) + " l\n"),
				(p, q, r) => content.Append(F(p.X) + " " + F(p.Y) + " " + F(q.X) + " " + F(q.Y) + " " + F(r.X) + " " + F(r.Y) + " c\n"),
				() => content.Append("h\n"));
		}

		private static string Rgb(Color color)
		{
			return F(color.R / 255f) + " " + F(color.G / 255f) + " " + F(color.B / 255f);
		}

		/// <summary>Sets the opacity of what follows through a graphics state.</summary>
		private void Alpha(Color color)
		{
			string name = "GS" + color.A;
			if (!states.Contains(name))
				states.Add(name);
			content.Append("/" + name + " gs\n");
		}

		public override void FillPath(Color color, GraphicsPath path)
		{
			content.Append("q\n");
			Alpha(color);
			content.Append(Rgb(color) + " rg\n");
			AppendPath(path);
			content.Append(path.FillMode == FillMode.Alternate ? "f*\nQ\n" : "f\nQ\n");
		}

		public override void DrawPath(Color color, GraphicsPath path)
		{
			content.Append("q\n");
			Alpha(color);
			// Every stroke is drawn at width 0, the thinnest line the viewer can show, whatever
			// the pen, unlike the library's PDF export, which draws each pen at its own width.
			content.Append("0 w\n" + Rgb(color) + " RG\n");
			AppendPath(path);
			content.Append("S\nQ\n");
		}

		public override void DrawText(TextRun run)
		{
			Font font = run.Font;
			string family = font.FontFamily.Name.Contains("Courier") ? "Courier" :
				font.FontFamily.Name.Contains("Times") ? "Times" : "Helvetica";
			string style = (font.Bold ? "Bold" : "") + (font.Italic ? (family == "Times" ? "Italic" : "Oblique") : "");
			string name = family == "Times" && style == "" ? "Times-Roman" : style == "" ? family : family + "-" + style;
			int index = fonts.IndexOf(name);
			if (index < 0)
			{
				fonts.Add(name);
				index = fonts.Count - 1;
			}
			float size = font.Size;
			StringBuilder text = new StringBuilder();
			foreach (char c in run.Text)
				text.Append(c == '(' || c == ')' || c == '\\' ? "\\" + c : c > 255 ? "?" : c.ToString());
			content.Append("q\n");
			Alpha(run.Color);
			content.AppendFormat("{0} rg\nBT\n/F{1} {2} Tf\n1 0 0 -1 {3} {4} Tm\n({5}) Tj\nET\nQ\n",
				Rgb(run.Color), index, F(size), F(run.Location.X), F(run.Baseline), text);
			if (font.Underline)
				content.AppendFormat("q\n0 w\n{0} RG\n{1} {3} m\n{2} {3} l\nS\nQ\n", Rgb(run.Color),
					F(run.Location.X), F(run.Location.X + run.Width), F(run.Baseline + 0.3f));
		}

		protected override void DrawImage(Image image, RectangleF r, GraphicsPath clip)
		{
			content.Append("q\n");
			if (clip != null)
			{
				AppendPath(clip);
				content.Append("W n\n");
			}
			content.AppendFormat("{0} 0 0 {1} {2} {3} cm\n/Im{4} Do\nQ\n",
				F(r.Width), F(-r.Height), F(r.X), F(r.Y + r.Height), images.Count);
			images.Add(new Bitmap(image));
		}

		/// <summary>The whole file: catalogue, page, content, fonts, graphics states and
		/// images with their alpha masks.</summary>
		public byte[] ToPdf()
		{
			Encoding latin1 = Encoding.GetEncoding("ISO-8859-1");
			List<byte[]> objects = new List<byte[]>();
			Func<string, int> add = body => { objects.Add(latin1.GetBytes(body)); return objects.Count; };
			Func<string, byte[], int> addStream = (dictionary, data) =>
			{
				objects.Add(Concat(latin1.GetBytes("<< " + dictionary + " /Length " + data.Length + " >>\nstream\n"), data,
					latin1.GetBytes("\nendstream")));
				return objects.Count;
			};

			StringBuilder resources = new StringBuilder("/Font <<");
			for (int i = 0; i < fonts.Count; i++)
				resources.AppendFormat(" /F{0} {1} 0 R", i,
					add("<< /Type /Font /Subtype /Type1 /BaseFont /" + fonts[i] + " /Encoding /WinAnsiEncoding >>"));
			resources.Append(" >> /ExtGState <<");
			foreach (string state in states)
			{
				string alpha = F(int.Parse(state.Substring(2)) / 255f);
				resources.AppendFormat(" /{0} {1} 0 R", state, add("<< /ca " + alpha + " /CA " + alpha + " >>"));
			}
			resources.Append(" >> /XObject <<");
			for (int i = 0; i < images.Count; i++)
			{
				Bitmap image = images[i];
				int count = image.Width * image.Height;
				byte[] bgra = new byte[count * 4], rgb = new byte[count * 3], alpha = new byte[count];
				BitmapData data = image.LockBits(new Rectangle(Point.Empty, image.Size), ImageLockMode.ReadOnly,
					PixelFormat.Format32bppArgb);
				for (int y = 0; y < image.Height; y++)
					System.Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, bgra, y * image.Width * 4, image.Width * 4);
				image.UnlockBits(data);
				for (int n = 0; n < count; n++)
				{
					rgb[3 * n] = bgra[4 * n + 2];
					rgb[3 * n + 1] = bgra[4 * n + 1];
					rgb[3 * n + 2] = bgra[4 * n];
					alpha[n] = bgra[4 * n + 3];
				}
				string size = "/Type /XObject /Subtype /Image /Width " + image.Width + " /Height " + image.Height +
					" /BitsPerComponent 8 /Filter /FlateDecode";
				int mask = addStream(size + " /ColorSpace /DeviceGray", Zlib(alpha));
				resources.AppendFormat(" /Im{0} {1} 0 R", i,
					addStream(size + " /ColorSpace /DeviceRGB /SMask " + mask + " 0 R", Zlib(rgb)));
				image.Dispose();
			}
			resources.Append(" >>");

			int contents = addStream("/Filter /FlateDecode", Zlib(latin1.GetBytes(content.ToString())));
			int pages = objects.Count + 2;
			int page = add(string.Format("<< /Type /Page /Parent {0} 0 R /MediaBox [0 0 {1} {2}] /Resources << {3} >> /Contents {4} 0 R >>",
				pages, F(bounds.Width * K), F(bounds.Height * K), resources, contents));
			add("<< /Type /Pages /Kids [" + page + " 0 R] /Count 1 >>");
			int catalog = add("<< /Type /Catalog /Pages " + pages + " 0 R >>");

			MemoryStream file = new MemoryStream();
			Action<string> write = s => { byte[] b = latin1.GetBytes(s); file.Write(b, 0, b.Length); };
			write("%PDF-1.4\n");
			List<long> offsets = new List<long>();
			for (int i = 0; i < objects.Count; i++)
			{
				offsets.Add(file.Position);
				write((i + 1) + " 0 obj\n");
				file.Write(objects[i], 0, objects[i].Length);
				write("\nendobj\n");
			}
			long xref = file.Position;
			write("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
			foreach (long offset in offsets)
				write(offset.ToString("D10") + " 00000 n \n");
			write("trailer\n<< /Size " + (objects.Count + 1) + " /Root " + catalog + " 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
			return file.ToArray();
		}

		private static byte[] Concat(params byte[][] parts)
		{
			MemoryStream stream = new MemoryStream();
			foreach (byte[] part in parts)
				stream.Write(part, 0, part.Length);
			return stream.ToArray();
		}

		/// <summary>The zlib format that FlateDecode reads: header, deflate data, Adler-32.</summary>
		private static byte[] Zlib(byte[] data)
		{
			MemoryStream stream = new MemoryStream();
			stream.WriteByte(0x78);
			stream.WriteByte(0x9C);
			using (DeflateStream deflate = new DeflateStream(stream, CompressionMode.Compress, true))
				deflate.Write(data, 0, data.Length);
			uint a = 1, b = 0;
			foreach (byte d in data)
			{
				a = (a + d) % 65521;
				b = (b + a) % 65521;
			}
			uint adler = (b << 16) | a;
			stream.Write(new byte[] { (byte)(adler >> 24), (byte)(adler >> 16), (byte)(adler >> 8), (byte)adler }, 0, 4);
			return stream.ToArray();
		}

		private RectangleF bounds;
		private StringBuilder content = new StringBuilder();
		private List<string> fonts = new List<string>();
		private List<string> states = new List<string>();
		private List<Bitmap> images = new List<Bitmap>();
	}
}
