// Stand-in for the diagramming library's Windows Forms view: a scrolling control that
// draws its Diagram (diagram units are millimetres) at a zoom and shows a print preview of
// it; DiagramView.Mouse.cs holds what the mouse and keyboard do.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public partial class DiagramView : ScrollableControl
	{
		/// <summary>The view starts with a diagram of its own until it is given another.</summary>
		public DiagramView()
		{
			DoubleBuffered = true;
			AutoScroll = true;
			ResizeRedraw = true;
			Diagram = new Diagram();
		}

		public Diagram Diagram
		{
			get { return diagram; }
			set
			{
				if (diagram != null)
				{
					diagram.Changed -= OnDiagramChanged;
					diagram.PaintControl = null;
				}
				diagram = value;
				if (diagram != null)
				{
					diagram.Changed += OnDiagramChanged;
					diagram.PaintControl = OnPaintControl;
				}
				OnDiagramChanged(this, EventArgs.Empty);
			}
		}

		public Behavior Behavior { get; set; }
		public Font InplaceEditFont { get; set; }
		public SmoothingMode SmoothingMode { get; set; }

		public PrintOptions PrintOptions
		{
			get { return printOptions; }
		}

		/// <summary>The zoom in percent.</summary>
		public float ZoomFactor
		{
			get { return zoomFactor; }
			set
			{
				zoomFactor = Math.Max(1, value);
				OnDiagramChanged(this, EventArgs.Empty);
			}
		}

		public bool ShowScrollbars
		{
			get { return AutoScroll; }
			set { AutoScroll = value; }
		}

		/// <summary>Pixels per diagram unit at the current zoom.</summary>
		internal float PixelsPerUnit
		{
			get { return dpi / 25.4f * zoomFactor / 100; }
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
			using (Graphics g = CreateGraphics())
				dpi = g.DpiX;
			OnDiagramChanged(this, EventArgs.Empty);
		}

		/// <summary>The diagram point at a client pixel.</summary>
		public PointF ClientToDoc(Point point)
		{
			float scale = PixelsPerUnit;
			return new PointF(
				(point.X - AutoScrollPosition.X) / scale + diagram.Bounds.X,
				(point.Y - AutoScrollPosition.Y) / scale + diagram.Bounds.Y);
		}

		/// <summary>The part of the diagram the view shows, in diagram units.</summary>
		internal RectangleF VisibleRect
		{
			get
			{
				PointF topLeft = ClientToDoc(Point.Empty);
				float scale = PixelsPerUnit;
				return new RectangleF(topLeft, new SizeF(ClientSize.Width / scale, ClientSize.Height / scale));
			}
		}

		/// <summary>Scrolls the view so that its top-left corner shows the diagram point.</summary>
		internal void ScrollTo(PointF point)
		{
			float scale = PixelsPerUnit;
			AutoScrollPosition = new Point((int)((point.X - diagram.Bounds.X) * scale), (int)((point.Y - diagram.Bounds.Y) * scale));
			PlaceControls();
			Invalidate();
		}

		/// <summary>Scrolls the view to centre the item unless all of it is in sight.</summary>
		public void BringIntoView(DiagramItem item)
		{
			RectangleF r = item.GetBounds(), visible = VisibleRect;
			if (!visible.Contains(r))
				ScrollTo(new PointF(r.X + (r.Width - visible.Width) / 2, r.Y + (r.Height - visible.Height) / 2));
		}

		/// <summary>The client pixel of a point of the diagram.</summary>
		public Point DocToClient(PointF point)
		{
			return DocToClient(new RectangleF(point, SizeF.Empty)).Location;
		}

		internal Rectangle DocToClient(RectangleF rect)
		{
			float scale = PixelsPerUnit;
			return Rectangle.Round(new RectangleF(
				(rect.X - diagram.Bounds.X) * scale + AutoScrollPosition.X,
				(rect.Y - diagram.Bounds.Y) * scale + AutoScrollPosition.Y,
				rect.Width * scale, rect.Height * scale));
		}

		private void OnDiagramChanged(object sender, EventArgs e)
		{
			if (diagram != null)
			{
				float scale = PixelsPerUnit;
				AutoScrollMinSize = new Size(
					(int)Math.Ceiling(diagram.Bounds.Width * scale),
					(int)Math.Ceiling(diagram.Bounds.Height * scale));
			}
			PlaceControls();
			Invalidate();
		}

		protected override void OnScroll(ScrollEventArgs se)
		{
			base.OnScroll(se);
			PlaceControls();
			Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (diagram == null)
				return;
			Graphics g = e.Graphics;
			g.SmoothingMode = SmoothingMode;
			float scale = PixelsPerUnit;
			g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);
			g.ScaleTransform(scale, scale);
			g.TranslateTransform(-diagram.Bounds.X, -diagram.Bounds.Y);
			diagram.Draw(new GdiCanvas(g), new RenderOptions { ControlImages = false });

			DrawInteraction(g, scale);
		}

		/// <summary>Shows a preview of the diagram printed on an A4 page as PrintOptions
		/// set it, with half-inch margins; no printer is needed.</summary>
		public void PrintPreviewEx()
		{
			using (Bitmap page = new Bitmap(827, 1169))
			using (Form preview = new Form())
			{
				page.SetResolution(100, 100);
				using (Graphics g = Graphics.FromImage(page))
				{
					g.Clear(Color.White);
					PrintPage(g, new RectangleF(12.7f, 12.7f, 184.6f, 271.6f));
				}
				preview.Text = printOptions.DocumentName;
				preview.ClientSize = new Size(420, 594);
				preview.Controls.Add(new PictureBox
				{
					Dock = DockStyle.Fill,
					Image = page,
					SizeMode = PictureBoxSizeMode.Zoom,
					BackColor = SystemColors.AppWorkspace
				});
				preview.ShowDialog(this);
			}
		}

		/// <summary>Draws the diagram into the margins of a page, in millimetres.</summary>
		private void PrintPage(Graphics g, RectangleF margins)
		{
			RectangleF b = diagram.Bounds;
			float scale = 1;
			if (printOptions.FitToPage)
				scale = Math.Min(margins.Width / b.Width, margins.Height / b.Height);
			g.SmoothingMode = SmoothingMode;
			g.ScaleTransform(g.DpiX / 25.4f, g.DpiY / 25.4f);
			g.TranslateTransform(margins.X, margins.Y);
			g.ScaleTransform(scale, scale);
			g.TranslateTransform(-b.X, -b.Y);
			g.SetClip(b);
			diagram.Draw(new GdiCanvas(g), new RenderOptions
			{
				Background = printOptions.EnableBackground,
				Interior = printOptions.EnableInterior,
				Shadows = printOptions.EnableShadows
			});
		}

		private Diagram diagram;
		private PrintOptions printOptions = new PrintOptions();
		private float zoomFactor = 100;
		private float dpi = 96;
	}

	public class PrintOptions
	{
		public string DocumentName { get; set; } = "";
		public bool EnableBackground { get; set; } = true;
		public bool EnableInterior { get; set; } = true;
		public bool EnableShadows { get; set; } = true;
		public RenderTarget RenderTarget { get; set; }
		public Control TargetView { get; set; }
		public HyperLinkStyle HyperLinkStyle { get; set; }
		public string HyperLinkTarget { get; set; }
		public RectangleF VisibleRect { get; set; }

		/// <summary>Prints the diagram scaled to fit the page.</summary>
		public void ScaleToPage()
		{
			FitToPage = true;
		}

		internal bool FitToPage { get; private set; }
	}
}
