// Example: loads the settings into a shape designer, changes two colours, saves them beside the
// exe and loads them into a second designer, whose values are printed.
using System;
using System.Drawing;
using MindFusion.Tools.ShapeDesigner;
using MindFusion.Tools.ShapeDesignerCtrl;

namespace ShapeDesignerExample
{
	class Program
	{
		static void Main()
		{
			Settings settings = new Settings(new ShapeDesigner());
			settings.Load();
			settings.BackgroundColor = Color.Ivory;
			settings.GridColor = Color.SteelBlue;
			settings.Save();

			ShapeDesigner second = new ShapeDesigner();
			new Settings(second).Load();
			Console.WriteLine("BackColor " + second.BackColor);
			Console.WriteLine("GridColor " + second.GridColor);
			Console.WriteLine("OutlineColor " + second.OutlineColor);
			Console.WriteLine("GridSpacing " + second.GridSpacing);
			Console.WriteLine("ShowGrid " + second.ShowGrid);
			Console.WriteLine("ShapeSize " + second.ShapeSize);
		}
	}
}
