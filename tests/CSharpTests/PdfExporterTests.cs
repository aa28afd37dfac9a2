/*
 * Tests the PDF exporter sample: the diagram it starts with, how the view draws it, and the file
 * written by each export button. Export sets the save dialog's file name to the test's temporary
 * path plus an extension, presses the button and accepts the dialog. It returns the path so the
 * test can open what was written. Pixel converts diagram millimetres to bitmap pixels at 96 dpi.
 * Dispose deletes every file whose name starts with the test's temporary name, whatever extension
 * a test used.
 */
using System;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml.Linq;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;
using PdfExporter;
using Xunit;
using Path = System.IO.Path;

public class PdfExporterTests : IDisposable
{
	readonly Form1 form = new Form1();
	readonly Diagram diagram;
	readonly DiagramView view;
	/// <summary>
	/// Created without an extension: Export adds one, and Dispose and the SVG test match files
	/// using this name as a prefix.
	/// </summary>
	readonly string file = Ui.TempFile("");

	public PdfExporterTests()
	{
		form.Show();
		Application.DoEvents();
		diagram = Ui.Field<Diagram>(form, "diagram1");
		view = Ui.Field<DiagramView>(form, "diagramView1");
	}

	public void Dispose()
	{
		form.Close();
		foreach (string f in Directory.GetFiles(Path.GetDirectoryName(file), Path.GetFileName(file) + "*"))
			File.Delete(f);
	}

	/// <summary>Clicks the export button and saves to the test's file with the given extension.</summary>
	string Export(string button, string extension)
	{
		string path = file + "." + extension;
		Ui.Field<SaveFileDialog>(form, "saveFileDialog").FileName = path;
		Ui.AnswerDialog(Ui.Field<Button>(form, button).PerformClick, d => ((Button)d.AcceptButton).PerformClick());
		return path;
	}

	static Color Pixel(Bitmap image, float x, float y)
	{
		// 96 pixels per inch of 25.4 mm. For example, 11 mm gives 11 * 96 / 25.4 = 41.57, which
		// truncates to pixel 41.
		return image.GetPixel((int)(x * 96 / 25.4f), (int)(y * 96 / 25.4f));
	}

	[Fact]
	public void StartShowsTheNodesLinksAndCustomDrawnNote()
	{
		Assert.Equal(6, diagram.Nodes.OfType<ShapeNode>().Count());
		Assert.Single(diagram.Nodes.OfType<TableNode>());
		Assert.Single(diagram.Nodes.OfType<ContainerNode>());
		Assert.Equal(5, diagram.Items.OfType<DiagramLink>().Count());

		using (Bitmap image = new Bitmap(view.Width, view.Height))
		{
			view.DrawToBitmap(image, new Rectangle(Point.Empty, view.Size));
			Assert.Equal(Color.SeaShell.ToArgb(), Pixel(image, 2, 2).ToArgb());
			// The table's first row: yellow and orange cells on the light grey table.
			Assert.Equal(Color.Yellow.ToArgb(), Pixel(image, 11, 63).ToArgb());
			Assert.Equal(Color.Orange.ToArgb(), Pixel(image, 46, 60.6f).ToArgb());
			Assert.Equal(Color.LightGray.ToArgb(), Pixel(image, 20, 95).ToArgb());
			// n1's <color=#FF0000> text is drawn red, n6's <color=#0000FF> blue.
			Func<RectangleF, Func<Color, bool>, bool> any = (r, test) =>
				Enumerable.Range((int)(r.Left * 96 / 25.4f), (int)(r.Width * 96 / 25.4f)).Any(x =>
					Enumerable.Range((int)(r.Top * 96 / 25.4f), (int)(r.Height * 96 / 25.4f)).Any(y => test(image.GetPixel(x, y))));
			// Loose thresholds let anti-aliased text pixels count as long as they are mostly red.
			Assert.True(any(new RectangleF(23, 25, 24, 26), c => c.R > 200 && c.G < 80 && c.B < 80));
			Assert.True(any(new RectangleF(115, 55, 24, 22), c => c.B > 200 && c.R < 80 && c.G < 80));
		}
	}

	[Fact]
	public void PdfExportWritesTheDiagram()
	{
		byte[] pdf = File.ReadAllBytes(Export("btnPdfExport", "pdf"));
		// Latin-1 maps each byte to exactly one character, so character offsets in text are also
		// byte offsets into pdf.
		string text = Encoding.GetEncoding("ISO-8859-1").GetString(pdf);
		Assert.StartsWith("%PDF-", text);
		// The page's content stream, deflated after its two-byte zlib header.
		int start = text.IndexOf("/Filter /FlateDecode /Length", StringComparison.Ordinal);
		// Skips "stream\n" (7 characters) plus the 2 zlib header bytes, because DeflateStream
		// expects raw deflate data.
		start = text.IndexOf("stream\n", start, StringComparison.Ordinal) + 9;
		string content;
		using (DeflateStream inflate = new DeflateStream(new MemoryStream(pdf, start, pdf.Length - start), CompressionMode.Decompress))
		using (StreamReader reader = new StreamReader(inflate, Encoding.GetEncoding("ISO-8859-1")))
			content = reader.ReadToEnd();
		Assert.Contains("(Member) Tj", content);
		Assert.Contains("(Description) Tj", content);
		Assert.Contains("(capabilities.) Tj", content);
		// Inline colour markup in node text must be drawn as colour and must not appear in the
		// output as text.
		Assert.DoesNotContain("<color", content);
		// The custom-drawn note is the first image, drawn before the nodes.
		Assert.True(content.IndexOf("/Im0 Do") < content.IndexOf("(Member) Tj"));
	}

	[Fact]
	public void SvgExportEmbedsImages()
	{
		XDocument svg = XDocument.Load(Export("btnSvgExport", "svg"));
		XNamespace ns = "http://www.w3.org/2000/svg";
		Assert.Contains(svg.Descendants(ns + "text"), t => t.Value == "Member");
		XNamespace xlink = "http://www.w3.org/1999/xlink";
		var images = svg.Descendants(ns + "image").ToList();
		Assert.NotEmpty(images);
		// Every image is embedded as base64 PNG data in its href instead of pointing to a separate
		// file.
		Assert.All(images, i => Assert.StartsWith("data:image/png;base64,", (string)i.Attribute(xlink + "href")));
		// Only the SVG itself exists under the test's name, so no image files were written beside
		// it.
		Assert.Single(Directory.GetFiles(Path.GetDirectoryName(file), Path.GetFileName(file) + "*"));
	}

	[Fact]
	public void PngExportSavesTheDiagramImage()
	{
		using (Bitmap png = new Bitmap(Export("btnPngExport", "png")))
		{
			// The PNG's width is the diagram's width in millimetres at 96 dpi, rounded up.
			Assert.Equal((int)Math.Ceiling(diagram.Bounds.Width * 96 / 25.4f), png.Width);
			Assert.Equal(Color.SeaShell.ToArgb(), Pixel(png, 2, 2).ToArgb());
			Assert.Equal(Color.Yellow.ToArgb(), Pixel(png, 11, 63).ToArgb());
		}
	}

	[Fact]
	public void CancellingTheSaveDialogWritesNothing()
	{
		string path = file + ".pdf";
		Ui.Field<SaveFileDialog>(form, "saveFileDialog").FileName = path;
		Ui.AnswerDialog(Ui.Field<Button>(form, "btnPdfExport").PerformClick, d => ((Button)d.CancelButton).PerformClick());
		// Cancel writes nothing, even though the dialog already held the path.
		Assert.False(File.Exists(path));
	}

	[Fact]
	public void MouseWheelZoomsTheView()
	{
		int width = view.AutoScrollMinSize.Width;
		Ui.Call(view, "OnMouseWheel", new MouseEventArgs(MouseButtons.None, 0, 10, 10, 120));
		// A full notch of 120 gives a zoom factor of 103, and the scrollable width grows by 2 to 4
		// percent to match.
		Assert.Equal(103, view.ZoomFactor);
		Assert.InRange(view.AutoScrollMinSize.Width, width * 1.02, width * 1.04);
		// A delta of 30, less than one notch, leaves the zoom where it was.
		Ui.Call(view, "OnMouseWheel", new MouseEventArgs(MouseButtons.None, 0, 10, 10, 30));
		Assert.Equal(103, view.ZoomFactor);
	}

	[Fact]
	public void DrawAndEditDrawsNodesAndLinks()
	{
		int nodes = diagram.Nodes.Count;
		// From empty space at 148,80 mm to 165,110 mm.
		Ui.Drag(view, 560, 303, 624, 416);
		Assert.Equal(nodes + 1, diagram.Nodes.Count);
		DiagramNode node = diagram.Nodes.Last();
		Assert.Equal(148, node.Bounds.X, 0);
		// The dragged height of 416 - 303 = 113 pixels is 29.9 mm, which is 30 to the nearest
		// unit.
		Assert.Equal(30, node.Bounds.Height, 0);

		// From n3 at 96,36 mm to the new node.
		Ui.Drag(view, 363, 136, 590, 360);
		// A drag that starts on a node draws a link instead of a node, taking the start-up five
		// links to six.
		Assert.Equal(6, diagram.Items.OfType<DiagramLink>().Count());
	}
}
