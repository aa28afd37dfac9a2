/*
 * Enables visual styles, then runs Form1's message loop until it closes.
 */
using System;
using System.Windows.Forms;

namespace PdfExporter
{
	class Program
	{
		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();

			Application.Run(new Form1());
		}
	}
}
