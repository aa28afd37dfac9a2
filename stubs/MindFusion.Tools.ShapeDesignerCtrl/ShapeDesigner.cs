// Stand-in for the shape designer control, which is not here: a plain control holding the
// colours, grid and shape size that the shape designer's Settings read and write.
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Tools.ShapeDesignerCtrl
{
	public class ShapeDesigner : Control
	{
		public ShapeDesigner()
		{
			BackColor = Color.White;
		}

		public Color GridColor { get; set; } = Color.LightGray;
		public Color OutlineColor { get; set; } = Color.Black;
		public Color DecorationColor { get; set; } = Color.Gray;
		public Color TextAreaContourColor { get; set; } = Color.Blue;
		public Color MainContourColor { get; set; } = Color.Red;
		public Color SelectionColor { get; set; } = Color.DarkOrange;

		/// <summary>The distance between grid lines, in pixels.</summary>
		public int GridSpacing { get; set; } = 8;
		public bool ShowGrid { get; set; } = true;

		/// <summary>The size at which the shape is edited, in pixels.</summary>
		public int ShapeSize { get; set; } = 200;
	}
}
