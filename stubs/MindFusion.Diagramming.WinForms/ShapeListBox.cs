// Stand-in for the diagramming library's shape list: a list box that shows each shape's
// picture and DisplayName and lets the user drag a shape onto a DiagramView.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public class ShapeListBox : ListBox
	{
		public ShapeListBox()
		{
			DrawMode = DrawMode.OwnerDrawFixed;
			ItemHeight = 36;
		}

		public Shape[] Shapes
		{
			get { return shapes; }
			set
			{
				shapes = value;
				Items.Clear();
				foreach (Shape shape in shapes)
					Items.Add(shape);
			}
		}

		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			e.DrawBackground();
			if (e.Index < 0)
				return;
			Shape shape = (Shape)Items[e.Index];
			Rectangle picture = new Rectangle(e.Bounds.X + 4, e.Bounds.Y + 4, e.Bounds.Height - 8, e.Bounds.Height - 8);
			e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
			using (GraphicsPath path = shape.CreatePath(picture))
			{
				e.Graphics.FillPath(Brushes.White, path);
				e.Graphics.DrawPath(Pens.Black, path);
			}
			using (GraphicsPath decorations = shape.CreateDecorationPath(picture))
				if (decorations != null)
					e.Graphics.DrawPath(Pens.Black, decorations);
			using (Brush brush = new SolidBrush(e.ForeColor))
				e.Graphics.DrawString(shape.DisplayName ?? shape.Id, e.Font, brush, picture.Right + 4,
					e.Bounds.Y + (e.Bounds.Height - e.Font.Height) / 2);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			dragFrom = IndexFromPoint(e.Location);
			dragStart = e.Location;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (e.Button == MouseButtons.Left && dragFrom >= 0 &&
				(System.Math.Abs(e.X - dragStart.X) > 4 || System.Math.Abs(e.Y - dragStart.Y) > 4))
			{
				Shape shape = (Shape)Items[dragFrom];
				dragFrom = -1;
				DoDragDrop(shape, DragDropEffects.Copy);
			}
		}

		private Shape[] shapes;
		private int dragFrom = -1;
		private Point dragStart;
	}
}
