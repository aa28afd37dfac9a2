using System.Drawing;
using System.Globalization;

namespace MindFusion.Tools.ShapeDesigner
{
	/// <summary>
	/// Writes colours to the settings file as "#AARRGGBB" and reads them back.
	/// </summary>
	public class Converter
	{
		public static string FromColor(Color color)
		{
			return "#" + color.ToArgb().ToString("X8");
		}

		public static Color ToColor(string value)
		{
			return Color.FromArgb(int.Parse(value.Substring(1), NumberStyles.HexNumber));
		}
	}
}
