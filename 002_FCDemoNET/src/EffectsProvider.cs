using System.Drawing;
using System.Drawing.Drawing2D;

namespace FCDemoNET
{
	/// <summary>
	/// Draws the diagram's shadow effect as a soft shadow that fades towards its edge, and the
	/// emboss effect as light falling on the top-left of a node and shade on its bottom-right.
	/// </summary>
	public class EffectsProvider : MindFusion.Diagramming.IEffectsProvider
	{
		public void DrawShadow(Graphics graphics, GraphicsPath outline, Color color)
		{
			using (PathGradientBrush brush = new PathGradientBrush(outline))
			{
				brush.CenterColor = color;
				brush.SurroundColors = new Color[] { Color.FromArgb(0, color) };
				brush.FocusScales = new PointF(0.7f, 0.7f);
				graphics.FillPath(brush, outline);
			}
		}

		public void DrawEmboss(Graphics graphics, GraphicsPath outline)
		{
			RectangleF bounds = outline.GetBounds();
			using (LinearGradientBrush brush = new LinearGradientBrush(bounds,
				Color.FromArgb(110, Color.White), Color.FromArgb(60, Color.Black), 45f))
			{
				graphics.FillPath(brush, outline);
			}
		}
	}
}
