// Stand-in for the diagramming library's overview window: the whole diagram of a view
// scaled to fit, with a frame over the part the view shows; dragging the frame scrolls the
// view.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public class OverviewForm : Form
	{
		public OverviewForm()
		{
			Text = "Overview";
			FormBorderStyle = FormBorderStyle.SizableToolWindow;
			ShowInTaskbar = false;
			ClientSize = new Size(200, 200);
			DoubleBuffered = true;
			ResizeRedraw = true;
		}

		public void SetView(DiagramView view)
		{
			this.view = view;
			view.Paint += (sender, e) => Invalidate();
			view.Disposed += (sender, e) => this.view = null;
			Invalidate();
		}

		/// <summary>Redraws the overview after the view's diagram was replaced or reloaded.</summary>
		public void UpdateDocument()
		{
			Invalidate();
		}

		/// <summary>Pixels per diagram unit, fitting the diagram into the window.</summary>
		private float Zoom
		{
			get
			{
				RectangleF b = view.Diagram.Bounds;
				return Math.Min(ClientSize.Width / b.Width, ClientSize.Height / b.Height);
			}
		}

		/// <summary>The view's visible part in the overview's pixels.</summary>
		private RectangleF Frame
		{
			get
			{
				RectangleF b = view.Diagram.Bounds, v = view.VisibleRect;
				float scale = Zoom;
				return new RectangleF((v.X - b.X) * scale, (v.Y - b.Y) * scale, v.Width * scale, v.Height * scale);
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (view == null || view.Diagram == null)
				return;
			Graphics g = e.Graphics;
			float scale = Zoom;
			g.ScaleTransform(scale, scale);
			g.TranslateTransform(-view.Diagram.Bounds.X, -view.Diagram.Bounds.Y);
			view.Diagram.Draw(new GdiCanvas(g), new RenderOptions());
			g.ResetTransform();
			RectangleF frame = Frame;
			using (Pen pen = new Pen(Color.Red, 2))
				g.DrawRectangle(pen, frame.X, frame.Y, frame.Width, frame.Height);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (view != null && e.Button == MouseButtons.Left && Frame.Contains(e.Location))
				dragOffset = new SizeF(e.X - Frame.X, e.Y - Frame.Y);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (dragOffset.HasValue && e.Button == MouseButtons.Left)
			{
				float scale = Zoom;
				RectangleF b = view.Diagram.Bounds;
				view.ScrollTo(new PointF((e.X - dragOffset.Value.Width) / scale + b.X, (e.Y - dragOffset.Value.Height) / scale + b.Y));
			}
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			dragOffset = null;
		}

		private DiagramView view;
		private SizeF? dragOffset;
	}
}
