// Stand-in for the diagramming library's Windows Forms view: a scrolling control that
// draws its Diagram (diagram units are millimetres) at a zoom, lets the mouse select, move
// and draw nodes and links, and shows a print preview of the diagram.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public class DiagramView : ScrollableControl
	{
		public DiagramView()
		{
			DoubleBuffered = true;
			AutoScroll = true;
			ResizeRedraw = true;
		}

		public Diagram Diagram
		{
			get { return diagram; }
			set
			{
				if (diagram != null)
					diagram.Changed -= OnDiagramChanged;
				diagram = value;
				if (diagram != null)
					diagram.Changed += OnDiagramChanged;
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
		private float PixelsPerUnit
		{
			get
			{
				using (Graphics g = CreateGraphics())
					return g.DpiX / 25.4f * zoomFactor / 100;
			}
		}

		private PointF ClientToDoc(Point point)
		{
			float scale = PixelsPerUnit;
			return new PointF(
				(point.X - AutoScrollPosition.X) / scale + diagram.Bounds.X,
				(point.Y - AutoScrollPosition.Y) / scale + diagram.Bounds.Y);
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
			diagram.Draw(new GdiCanvas(g), new RenderOptions());

			using (Pen pen = new Pen(Color.Black, 0))
			{
				float handle = 6 / scale;
				foreach (DiagramItem item in diagram.Items)
				{
					if (!item.Selected || !(item is DiagramNode))
						continue;
					RectangleF r = item.GetBounds();
					g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
					for (int i = 0; i < 3; i++)
						for (int j = 0; j < 3; j++)
							if (i != 1 || j != 1)
								g.FillRectangle(Brushes.Black, r.X + r.Width * i / 2 - handle / 2,
									r.Y + r.Height * j / 2 - handle / 2, handle, handle);
				}
				pen.DashStyle = DashStyle.Dash;
				if (drag == Drag.Create)
				{
					RectangleF r = DragRect();
					g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
				}
				else if (drag == Drag.Link)
				{
					RectangleF o = dragNode.Bounds;
					g.DrawLine(pen, o.X + o.Width / 2, o.Y + o.Height / 2, dragPoint.X, dragPoint.Y);
				}
			}
		}

		private enum Drag { None, Create, Link, Move }

		private RectangleF DragRect()
		{
			return RectangleF.FromLTRB(Math.Min(dragStart.X, dragPoint.X), Math.Min(dragStart.Y, dragPoint.Y),
				Math.Max(dragStart.X, dragPoint.X), Math.Max(dragStart.Y, dragPoint.Y));
		}

		/// <summary>Left button: dragging a selected node moves it, dragging from another
		/// node draws a link to the node where the button is released, and dragging on empty
		/// space draws a shape node; a click selects.</summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			Focus();
			if (diagram == null || e.Button != MouseButtons.Left)
				return;
			dragStart = dragPoint = ClientToDoc(e.Location);
			dragPixel = e.Location;
			dragNode = diagram.GetNodeAt(dragStart);
			if (dragNode != null)
				drag = dragNode.Selected && !dragNode.Locked ? Drag.Move : Drag.Link;
			else
				drag = Drag.Create;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (drag == Drag.None)
				return;
			PointF point = ClientToDoc(e.Location);
			if (drag == Drag.Move)
			{
				RectangleF r = dragNode.Bounds;
				r.Offset(point.X - dragPoint.X, point.Y - dragPoint.Y);
				dragNode.Bounds = r;
			}
			dragPoint = point;
			Invalidate();
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			if (drag == Drag.None)
				return;
			Drag done = drag;
			drag = Drag.None;
			dragPoint = ClientToDoc(e.Location);
			bool moved = Math.Abs(e.X - dragPixel.X) + Math.Abs(e.Y - dragPixel.Y) > 4;
			if (done == Drag.Create)
			{
				if (moved)
				{
					RectangleF r = DragRect();
					ShapeNode node = diagram.Factory.CreateShapeNode(r.X, r.Y, r.Width, r.Height);
					if (diagram.SelectAfterCreate)
						diagram.Select(node);
				}
				else
					diagram.Select(null);
			}
			else if (done == Drag.Link)
			{
				DiagramNode target = diagram.GetNodeAt(dragPoint);
				if (!moved)
					diagram.Select(dragNode);
				else if (target != null && target != dragNode)
				{
					DiagramLink link = diagram.Factory.CreateDiagramLink(dragNode, target);
					if (diagram.SelectAfterCreate)
						diagram.Select(link);
				}
			}
			Invalidate();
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
		private Drag drag;
		private PointF dragStart, dragPoint;
		private Point dragPixel;
		private DiagramNode dragNode;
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
