// Example: shows the options dialog with some values set and prints what it returns.
using System;
using System.Drawing;
using System.Windows.Forms;
using FlowCharter;

namespace FlowCharterExample
{
	class Program
	{
		/// <summary>
		/// Windows Forms dialogs need a single-threaded apartment on the UI thread.
		/// </summary>
		[STAThread]
		static void Main()
		{
			OptionsDialog options = new OptionsDialog();
			options.ShowGrid = true;
			options.BackgroundColor = Color.White;
			options.NodeColor = Color.LightSteelBlue;
			options.ConnectorColor = Color.Gold;
			options.ShowAnchors = false;
			options.AnchorColor = Color.Red;
			// AnchorStyle takes a plain int, unlike the other properties.
			options.AnchorStyle = 1;
			// ShowDialog blocks until the dialog closes and prints its DialogResult. The lines
			// after it then print the values the dialog holds at that point, edited or not.
			Console.WriteLine(options.ShowDialog());
			Console.WriteLine("ShowGrid " + options.ShowGrid);
			Console.WriteLine("BackgroundColor " + options.BackgroundColor);
			Console.WriteLine("NodeColor " + options.NodeColor);
			Console.WriteLine("ConnectorColor " + options.ConnectorColor);
			Console.WriteLine("ShowAnchors " + options.ShowAnchors);
			Console.WriteLine("AnchorColor " + options.AnchorColor);
			Console.WriteLine("AnchorStyle " + options.AnchorStyle);
		}
	}
}
