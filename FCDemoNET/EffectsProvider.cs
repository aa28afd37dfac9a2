using System.Drawing;
using System.Drawing.Drawing2D;

namespace FCDemoNET
{
	/// <summary>
	/// Draws the diagram's shadow effect as a soft shadow that fades out past its edge, and the
	/// emboss effect as light falling on the top-left of a node and shade on its bottom-right.
	/// </summary>
	public class EffectsProvider : MindFusion.Diagramming.IEffectsProvider
	{
		public void DrawShadow(Graphics graphics, GraphicsPath outline, Color color)
		{
			// Full within the outline, fading out across a rim around it.
			RectangleF bounds = outline.GetBounds();
			float rim = System.Math.Min(bounds.Width, bounds.Height) / 8;
			for (int i = 4; i > 0; i--)
			{
				using (Pen pen = new Pen(Color.FromArgb(color.A / 5, color), rim * i / 2))
				{
					pen.LineJoin = LineJoin.Round;
					graphics.DrawPath(pen, outline);
				}
			}
			using (SolidBrush brush = new SolidBrush(color))
				graphics.FillPath(brush, outline);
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
