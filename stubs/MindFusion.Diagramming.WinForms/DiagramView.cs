// Stand-in for the diagramming library's Windows Forms view: a scrolling control that
// draws its Diagram (diagram units are millimetres) and shows a print preview of it.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.Diagramming.WinForms
{
	public class DiagramView : ScrollableControl
	{
		public DiagramView()
		{
			DoubleBuffered = true;
			AutoScroll = true;
			ResizeRedraw = true;
		}

		public Diagram Diagram
		{
			get { return diagram; }
			set
			{
				if (diagram != null)
					diagram.Changed -= OnDiagramChanged;
				diagram = value;
				if (diagram != null)
					diagram.Changed += OnDiagramChanged;
				OnDiagramChanged(this, EventArgs.Empty);
			}
		}

		public Behavior Behavior { get; set; }
		public Font InplaceEditFont { get; set; }
		public SmoothingMode SmoothingMode { get; set; }

		public PrintOptions PrintOptions
		{
			get { return printOptions; }
		}

		/// <summary>Pixels per diagram unit.</summary>
		private float UnitScale
		{
			get
			{
				using (Graphics g = CreateGraphics())
					return g.DpiX / 25.4f;
			}
		}

		private void OnDiagramChanged(object sender, EventArgs e)
		{
			if (diagram != null)
			{
				float scale = UnitScale;
				AutoScrollMinSize = new Size(
					(int)Math.Ceiling(diagram.Bounds.Width * scale),
					(int)Math.Ceiling(diagram.Bounds.Height * scale));
			}
			Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (diagram == null)
				return;
			Graphics g = e.Graphics;
			g.SmoothingMode = SmoothingMode;
			float scale = g.DpiX / 25.4f;
			g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);
			g.ScaleTransform(scale, scale);
			g.TranslateTransform(-diagram.Bounds.X, -diagram.Bounds.Y);
			diagram.Draw(g, new RenderOptions());
		}

		/// <summary>Shows a preview of the diagram printed on an A4 page as PrintOptions
		/// set it. The page is drawn at 100 dots per inch with half-inch margins; no
		/// printer is needed.</summary>
		public void PrintPreviewEx()
		{
			using (Bitmap page = new Bitmap(827, 1169))
			using (Form preview = new Form())
			{
				using (Graphics g = Graphics.FromImage(page))
				{
					g.Clear(Color.White);
					PrintPage(g, new Rectangle(50, 50, 727, 1069));
				}
				preview.Text = printOptions.DocumentName;
				preview.ClientSize = new Size(420, 594);
				preview.Controls.Add(new PictureBox
				{
					Dock = DockStyle.Fill,
					Image = page,
					SizeMode = PictureBoxSizeMode.Zoom,
					BackColor = SystemColors.AppWorkspace
				});
				preview.ShowDialog(this);
			}
		}

		/// <summary>Draws the diagram into the margins of a page measured in hundredths
		/// of an inch.</summary>
		private void PrintPage(Graphics g, Rectangle margins)
		{
			RectangleF b = diagram.Bounds;
			float scale = 100 / 25.4f;
			if (printOptions.FitToPage)
				scale = Math.Min(margins.Width / b.Width, margins.Height / b.Height);
			g.SmoothingMode = SmoothingMode;
			g.TranslateTransform(margins.X, margins.Y);
			g.ScaleTransform(scale, scale);
			g.TranslateTransform(-b.X, -b.Y);
			g.SetClip(b);
			diagram.Draw(g, new RenderOptions
			{
				Background = printOptions.EnableBackground,
				Interior = printOptions.EnableInterior,
				Shadows = printOptions.EnableShadows
			});
		}

		private Diagram diagram;
		private PrintOptions printOptions = new PrintOptions();
	}

	public class PrintOptions
	{
		public string DocumentName { get; set; } = "";
		public bool EnableBackground { get; set; } = true;
		public bool EnableInterior { get; set; } = true;
		public bool EnableShadows { get; set; } = true;
		public RenderTarget RenderTarget { get; set; }
		public Control TargetView { get; set; }

		/// <summary>Prints the diagram scaled to fit the page.</summary>
		public void ScaleToPage()
		{
			FitToPage = true;
		}

		internal bool FitToPage { get; private set; }
	}
}
