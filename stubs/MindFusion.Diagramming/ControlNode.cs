// Stand-in for the diagramming library's control node: a node that hosts a Windows Forms
// control, which each DiagramView showing the diagram places over the node's bounds.
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Diagramming
{
	public partial class ControlNode : DiagramNode
	{
		internal ControlNode(Diagram diagram, Control control)
		{
			Font = diagram.Font;
			this.control = control;
		}

		public Control Control
		{
			get { return control; }
		}

		internal override void Draw(Canvas canvas, RenderOptions options)
		{
			canvas.DrawRectangle(Pen.Color, Bounds);
		}

		private Control control;
	}
}
