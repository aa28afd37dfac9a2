// Stand-in for the diagramming library's view commands: saving and loading the diagram with
// the state of hosted controls, the clipboard, zooming and printing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace MindFusion.Diagramming.WinForms
{
	public class ControlNodeEventArgs : EventArgs
	{
		internal ControlNodeEventArgs(ControlNode node, Stream stream)
		{
			Node = node;
			Stream = stream;
		}

		public ControlNode Node { get; private set; }

		/// <summary>Where a SerializeControl handler writes the control's state and a
		/// DeserializeControl handler reads it back.</summary>
		public Stream Stream { get; private set; }
	}

	public delegate void ControlNodeEventHandler(object sender, ControlNodeEventArgs e);

	public class PaintControlEventArgs : EventArgs
	{
		internal PaintControlEventArgs(Graphics graphics, ControlNode node, RectangleF paintRect)
		{
			Graphics = graphics;
			Node = node;
			PaintRect = paintRect;
		}

		/// <summary>Draws in diagram units.</summary>
		public Graphics Graphics { get; private set; }
		public ControlNode Node { get; private set; }
		public RectangleF PaintRect { get; private set; }

		/// <summary>Set by a handler that painted the control itself.</summary>
		public bool Handled { get; set; }
	}

	public delegate void PaintControlEventHandler(object sender, PaintControlEventArgs e);

	public partial class DiagramView
	{
		/// <summary>Raised for each control node saved and loaded through the view.</summary>
		public event ControlNodeEventHandler SerializeControl;
		public event ControlNodeEventHandler DeserializeControl;

		/// <summary>Raised where the diagram is drawn as a picture (print preview, overview,
		/// images) for each control node; unhandled, the control's own image is drawn.</summary>
		public event PaintControlEventHandler PaintControl;

		private bool OnPaintControl(Canvas canvas, ControlNode node)
		{
			if (PaintControl == null)
				return false;
			bool handled = false;
			canvas.DrawCustom(node.Bounds, g =>
			{
				PaintControlEventArgs e = new PaintControlEventArgs(g, node, node.Bounds);
				PaintControl(this, e);
				handled = e.Handled;
			});
			return handled;
		}

		public void SaveToFile(string fileName)
		{
			WithControls(() => diagram.SaveToFile(fileName));
		}

		/// <param name="clearDirty">Whether the diagram counts as saved afterwards.</param>
		public void SaveToFile(string fileName, bool clearDirty)
		{
			bool dirty = diagram.Dirty;
			SaveToFile(fileName);
			diagram.Dirty = dirty && !clearDirty;
		}

		public void LoadFromFile(string fileName)
		{
			WithControls(() => diagram.LoadFromFile(fileName));
		}

		/// <summary>Saves the diagram as XML, each item's tag written by the diagram's
		/// SerializeTag handlers; in the stand-in its files are that XML already.</summary>
		public void SaveToXml(string fileName)
		{
			SaveToFile(fileName);
		}

		public void LoadFromXml(string fileName)
		{
			LoadFromFile(fileName);
		}

		/// <summary>Runs the save or load with the control nodes' state handed to the view's
		/// SerializeControl and DeserializeControl handlers.</summary>
		private void WithControls(Action action)
		{
			diagram.SaveControl = node =>
			{
				using (MemoryStream stream = new MemoryStream())
				{
					if (SerializeControl != null)
						SerializeControl(this, new ControlNodeEventArgs(node, stream));
					return stream.ToArray();
				}
			};
			diagram.LoadControl = (node, data) =>
			{
				if (DeserializeControl != null)
					using (MemoryStream stream = new MemoryStream(data))
						DeserializeControl(this, new ControlNodeEventArgs(node, stream));
			};
			try
			{
				action();
			}
			finally
			{
				diagram.SaveControl = null;
				diagram.LoadControl = null;
			}
			PlaceControls();
			Invalidate();
		}

		/// <summary>Copies the selected items, links between selected nodes included. The
		/// stand-in keeps them as XML in the process, not on the system clipboard.</summary>
		public void CopyToClipboard(bool persistent)
		{
			List<DiagramItem> selected = new List<DiagramItem>();
			foreach (DiagramItem item in diagram.Items)
				if (item.Selected && !(item is DiagramLink))
					selected.Add(item);
			foreach (DiagramLink link in diagram.Links)
				if (selected.Contains(link.Origin) && selected.Contains(link.Destination))
					selected.Add(link);
			clipboard = selected.Count > 0 ? diagram.CopyXml(selected) : null;
		}

		public void CutToClipboard(bool persistent)
		{
			CopyToClipboard(persistent);
			Commands.CompositeCmd cut = diagram.UndoManager.StartComposite("Cut");
			foreach (DiagramItem item in diagram.Selection.Items)
				if (item.Parent != null)
					diagram.Items.Remove(item);
			cut.Execute();
		}

		/// <summary>Adds the copied items, moved by the offset in diagram units, and selects them.</summary>
		public void PasteFromClipboard(float dx, float dy)
		{
			if (clipboard == null)
				return;
			Commands.CompositeCmd paste = diagram.UndoManager.StartComposite("Paste");
			diagram.Select(null);
			foreach (DiagramItem item in diagram.PasteXml(clipboard, dx, dy))
				item.Selected = true;
			paste.Execute();
		}

		private static XmlDocument clipboard;

		public System.Drawing.Text.TextRenderingHint TextRenderingHint { get; set; }

		/// <summary>Whether resting the mouse on a shape node shows its ToolTip.</summary>
		public bool ShowToolTips { get; set; }

		/// <summary>Scrolls the view so that its top-left corner shows the diagram point.</summary>
		public void ScrollTo(float x, float y)
		{
			ScrollTo(new PointF(x, y));
		}

		public void ZoomIn()
		{
			ZoomFactor = ZoomFactor * 1.25f;
		}

		public void ZoomOut()
		{
			ZoomFactor = ZoomFactor / 1.25f;
		}

		/// <summary>Zooms so that all of the diagram's bounds fit in the view.</summary>
		public void ZoomToFit()
		{
			RectangleF b = diagram.Bounds;
			if (b.Width <= 0 || b.Height <= 0 || ClientSize.Width <= 0 || ClientSize.Height <= 0)
				return;
			float scale = Math.Min(ClientSize.Width / b.Width, ClientSize.Height / b.Height);
			ZoomFactor = scale / (dpi / 25.4f) * 100;
			ScrollTo(b.Location);
		}

		/// <summary>Prints the diagram on the default printer, A4 with half-inch margins as
		/// the preview shows it. Where no printer is installed (Mono then refuses to print at
		/// all) the page is drawn the same way into an image, which goes nowhere.</summary>
		public void Print()
		{
			RectangleF margins = new RectangleF(12.7f, 12.7f, 184.6f, 271.6f);
			if (PrinterSettings.InstalledPrinters.Count == 0)
			{
				using (Bitmap page = new Bitmap(827, 1169))
				using (Graphics g = Graphics.FromImage(page))
					PrintPage(g, margins);
				return;
			}
			using (PrintDocument document = new PrintDocument())
			{
				document.DocumentName = printOptions.DocumentName;
				document.PrintPage += (sender, e) =>
				{
					e.Graphics.PageUnit = GraphicsUnit.Pixel;
					PrintPage(e.Graphics, margins);
				};
				document.Print();
			}
		}
	}
}
