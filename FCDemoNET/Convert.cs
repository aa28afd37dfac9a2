using System;
using System.Drawing;

namespace FCDemoNET
{
	/// <summary>
	/// Converts between Cartesian points and polar coordinates (angle in degrees, radius) around
	/// a centre point.
	/// </summary>
	internal sealed class Convert
	{
		private Convert()
		{
		}

		public static void DekartToPolar(PointF center, PointF point, ref float theta, ref float radius)
		{
			float dx = point.X - center.X;
			float dy = point.Y - center.Y;
			radius = (float)Math.Sqrt(dx * dx + dy * dy);
			theta = (float)(Math.Atan2(dy, dx) * 180 / Math.PI);
		}

		public static void PolarToDekart(PointF center, float theta, float radius, ref PointF point)
		{
			double angle = theta * Math.PI / 180;
			point = new PointF(
				center.X + radius * (float)Math.Cos(angle),
				center.Y + radius * (float)Math.Sin(angle));
		}
	}
}
