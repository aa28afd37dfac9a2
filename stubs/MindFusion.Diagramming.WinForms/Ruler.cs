// Stand-in for the diagramming library's ruler: a container for a DiagramView that draws
// millimetre scales above and to the left of it, following the view's scrolling and zoom.
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public class Ruler : Panel
	{
		public Ruler()
		{
			Padding = new Padding(Breadth, Breadth, 0, 0);
			DoubleBuffered = true;
			ResizeRedraw = true;
		}

		private const int Breadth = 18;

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

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Graphics g = e.Graphics;
			g.FillRectangle(SystemBrushes.Control, 0, 0, Width, Breadth);
			g.FillRectangle(SystemBrushes.Control, 0, 0, Breadth, Height);
			if (view == null || view.Diagram == null)
				return;
			RectangleF visible = view.VisibleRect;
			float pixels = view.PixelsPerUnit;
			// Ticks every millimetre, or every 10 when they would crowd.
			int step = pixels < 2 ? 10 : 1;
			for (int mm = (int)visible.Left / step * step; mm <= visible.Right; mm += step)
			{
				float x = Breadth + (mm - visible.Left) * pixels;
				int length = mm % 10 == 0 ? Breadth / 2 : mm % 5 == 0 ? Breadth / 3 : Breadth / 5;
				g.DrawLine(SystemPens.ControlText, x, Breadth - length, x, Breadth);
				if (mm % 10 == 0 && x >= Breadth)
					g.DrawString(mm.ToString(CultureInfo.InvariantCulture), Font, SystemBrushes.ControlText, x + 1, 0);
			}
			for (int mm = (int)visible.Top / step * step; mm <= visible.Bottom; mm += step)
			{
				float y = Breadth + (mm - visible.Top) * pixels;
				int length = mm % 10 == 0 ? Breadth / 2 : mm % 5 == 0 ? Breadth / 3 : Breadth / 5;
				g.DrawLine(SystemPens.ControlText, Breadth - length, y, Breadth, y);
				if (mm % 10 == 0 && y >= Breadth)
					g.DrawString(mm.ToString(CultureInfo.InvariantCulture), Font, SystemBrushes.ControlText, 0, y + 1);
			}
		}

		private DiagramView view;
	}
}
