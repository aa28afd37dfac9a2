// Stand-in for the diagramming library's shape toolbar: a button for each shape, drawn in
// ShapeFillColor, that raises ShapeClicked, and that can be dragged onto a DiagramView.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public class ShapeToolBar : ToolBar
	{
		public ShapeToolBar()
		{
			Appearance = ToolBarAppearance.Flat;
			ImageList = new ImageList { ImageSize = new Size(16, 16), ColorDepth = ColorDepth.Depth32Bit };
			ShapeFillColor = Color.White;
		}

		/// <summary>Lets the user drag a button's shape onto a DiagramView.</summary>
		public bool AllowDrag { get; set; }

		public Color ShapeFillColor
		{
			get { return shapeFillColor; }
			set { shapeFillColor = value; CreateButtons(); }
		}

		/// <summary>The shapes shown; null shows every shape of Shape.Shapes.</summary>
		public Shape[] Shapes
		{
			get { return shapes; }
			set { shapes = value; CreateButtons(); }
		}

		public event ShapeEventHandler ShapeClicked;

		private void CreateButtons()
		{
			Buttons.Clear();
			ImageList.Images.Clear();
			foreach (Shape shape in (System.Collections.Generic.IEnumerable<Shape>)shapes ?? Shape.Shapes)
			{
				Bitmap image = new Bitmap(ImageList.ImageSize.Width, ImageList.ImageSize.Height);
				using (Graphics g = Graphics.FromImage(image))
				using (GraphicsPath path = shape.CreatePath(new RectangleF(1, 1, image.Width - 3, image.Height - 3)))
				using (Brush brush = new SolidBrush(shapeFillColor))
				{
					g.SmoothingMode = SmoothingMode.AntiAlias;
					g.FillPath(brush, path);
					g.DrawPath(Pens.Black, path);
				}
				ImageList.Images.Add(image);
				Buttons.Add(new ToolBarButton { ImageIndex = ImageList.Images.Count - 1, ToolTipText = shape.Id, Tag = shape });
			}
		}

		protected override void OnButtonClick(ToolBarButtonClickEventArgs e)
		{
			base.OnButtonClick(e);
			if (ShapeClicked != null)
				ShapeClicked(this, new ShapeEventArgs((Shape)e.Button.Tag));
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			dragButton = null;
			foreach (ToolBarButton button in Buttons)
				if (button.Rectangle.Contains(e.Location))
					dragButton = button;
			dragStart = e.Location;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (AllowDrag && dragButton != null && e.Button == MouseButtons.Left &&
				Math.Abs(e.X - dragStart.X) + Math.Abs(e.Y - dragStart.Y) > 4)
			{
				Shape shape = (Shape)dragButton.Tag;
				dragButton = null;
				DoDragDrop(shape, DragDropEffects.Copy);
			}
		}

		private Color shapeFillColor;
		private Shape[] shapes;
		private ToolBarButton dragButton;
		private Point dragStart;
	}
}
