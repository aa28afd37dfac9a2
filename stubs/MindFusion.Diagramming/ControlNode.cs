// Stand-in for the diagramming library's control node: a node that hosts a Windows Forms
// control, which each DiagramView showing the diagram places over the node's bounds.
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Diagramming
{
	public partial class ControlNode : DiagramNode
	{
		public ControlNode(Diagram diagram)
		{
			Font = diagram.Font;
		}

		internal ControlNode(Diagram diagram, Control control)
			: this(diagram)
		{
			this.control = control;
		}

		public Control Control
		{
			get { return control; }
			set { control = value; Repaint(); }
		}

		/// <summary>In pictures of the diagram, draws the control's image where the view's
		/// PaintControl handler does not paint it; on screen, views show the live control.</summary>
		internal override void Draw(Canvas canvas, RenderOptions options)
		{
			if (options.ControlImages && control != null && (Parent.PaintControl == null || !Parent.PaintControl(canvas, this)))
			{
				Size size = control.Size;
				if (size.Width > 0 && size.Height > 0)
					using (Bitmap image = new Bitmap(size.Width, size.Height))
					{
						control.DrawToBitmap(image, new Rectangle(Point.Empty, size));
						canvas.DrawImage(image, Bounds);
					}
			}
			canvas.DrawRectangle(Pen.Color, Bounds);
		}

		private Control control;
	}
}
