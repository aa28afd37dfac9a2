/*
 * Builds a demo diagram in code and lets the user export it to PDF, SVG or PNG.
 * InitializeComponent creates the controls and wires the background-drawing and button handlers.
 * Form1_Load adds wheel zoom, turns on scrollbars and creates the nodes and links. Each export
 * handler first points the shared SaveFileDialog at its own format, then writes diagram1 to the
 * chosen file. The background handler paints a framed note that sits beneath the nodes.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.Diagramming;
using MindFusion.Diagramming.Export;
using MindFusion.Drawing;

namespace PdfExporter
{
	public class Form1 : System.Windows.Forms.Form
	{
		private MindFusion.Diagramming.Diagram diagram1;
		private MindFusion.Diagramming.WinForms.DiagramView diagramView1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button btnPdfExport;
		private System.Windows.Forms.PictureBox pbTile;
		private System.Windows.Forms.Button btnSvgExport;
		private System.Windows.Forms.SaveFileDialog saveFileDialog;
		private System.Windows.Forms.Button btnPngExport;
		private System.ComponentModel.IContainer components = null;

		public Form1()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Bounds, ContainerMinimumSize, VisibleRect and the tile image are read from Form1's
		/// resources, so the resource file must hold those keys or the cast fails.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Form1));
			this.diagram1 = new MindFusion.Diagramming.Diagram();
			this.diagramView1 = new MindFusion.Diagramming.WinForms.DiagramView();
			this.label1 = new System.Windows.Forms.Label();
			this.btnPdfExport = new System.Windows.Forms.Button();
			this.saveFileDialog = new System.Windows.Forms.SaveFileDialog();
			this.pbTile = new System.Windows.Forms.PictureBox();
			this.btnSvgExport = new System.Windows.Forms.Button();
			this.btnPngExport = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// diagram1
			// 
			this.diagram1.BackgroundImageAlign = MindFusion.Drawing.ImageAlign.TopLeft;
			this.diagram1.Bounds = ((System.Drawing.RectangleF)(resources.GetObject("diagram1.Bounds")));
			this.diagram1.ContainerMargin = 10;
			this.diagram1.ContainerMinimumSize = ((System.Drawing.SizeF)(resources.GetObject("diagram1.ContainerMinimumSize")));
			this.diagram1.Font = new System.Drawing.Font("Microsoft Sans Serif", 2.9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World);
			this.diagram1.Interaction = null;
			this.diagram1.DrawBackground += new MindFusion.Diagramming.DiagramEventHandler(this.diagram1_DrawBackground);
			// 
			// diagramView1
			// 
			this.diagramView1.Behavior = MindFusion.Diagramming.Behavior.DrawAndEdit;
			this.diagramView1.Diagram = this.diagram1;
			this.diagramView1.InplaceEditFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.diagramView1.Location = new System.Drawing.Point(0, 0);
			this.diagramView1.Name = "diagramView1";
			this.diagramView1.PrintOptions.HyperLinkStyle = MindFusion.Diagramming.HyperLinkStyle.Explicit;
			this.diagramView1.PrintOptions.HyperLinkTarget = "_self";
			this.diagramView1.PrintOptions.RenderTarget = MindFusion.Diagramming.RenderTarget.File;
			this.diagramView1.PrintOptions.TargetView = null;
			this.diagramView1.PrintOptions.VisibleRect = ((System.Drawing.RectangleF)(resources.GetObject("diagramView1.PrintOptions.VisibleRect")));
			this.diagramView1.ShowScrollbars = false;
			this.diagramView1.Size = new System.Drawing.Size(632, 432);
			this.diagramView1.TabIndex = 0;
			this.diagramView1.Text = "diagramView1";
			// 
			// label1
			// 
			this.label1.BackColor = System.Drawing.Color.White;
			this.label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.label1.Location = new System.Drawing.Point(8, 440);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(480, 88);
			this.label1.TabIndex = 1;
			this.label1.Text = "This example demonstrates some of the export capabilities of FlowChart.NET Pro - " +
				"exporting to PDF, SVG or bitmap image files. Custom-drawn elements are exported " +
				"too, as demonstrated by the code in the DrawBackground event handler. Other form" +
				"ats to which you can export FlowChart.NET diagrams are DXF and Visio.";
			// 
			// btnPdfExport
			// 
			this.btnPdfExport.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.btnPdfExport.Location = new System.Drawing.Point(496, 440);
			this.btnPdfExport.Name = "btnPdfExport";
			this.btnPdfExport.Size = new System.Drawing.Size(128, 23);
			this.btnPdfExport.TabIndex = 2;
			this.btnPdfExport.Text = "Export to PDF";
			this.btnPdfExport.Click += new System.EventHandler(this.btnPdfExport_Click);
			// 
			// pbTile
			// 
			this.pbTile.Image = ((System.Drawing.Image)(resources.GetObject("pbTile.Image")));
			this.pbTile.Location = new System.Drawing.Point(608, 472);
			this.pbTile.Name = "pbTile";
			this.pbTile.Size = new System.Drawing.Size(16, 16);
			this.pbTile.TabIndex = 3;
			this.pbTile.TabStop = false;
			this.pbTile.Visible = false;
			// 
			// btnSvgExport
			// 
			this.btnSvgExport.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.btnSvgExport.Location = new System.Drawing.Point(496, 472);
			this.btnSvgExport.Name = "btnSvgExport";
			this.btnSvgExport.Size = new System.Drawing.Size(128, 23);
			this.btnSvgExport.TabIndex = 4;
			this.btnSvgExport.Text = "Export to SVG";
			this.btnSvgExport.Click += new System.EventHandler(this.btnSvgExport_Click);
			// 
			// btnPngExport
			// 
			this.btnPngExport.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.btnPngExport.Location = new System.Drawing.Point(496, 504);
			this.btnPngExport.Name = "btnPngExport";
			this.btnPngExport.Size = new System.Drawing.Size(128, 23);
			this.btnPngExport.TabIndex = 5;
			this.btnPngExport.Text = "Export to PNG";
			this.btnPngExport.Click += new System.EventHandler(this.btnPngExport_Click);
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(631, 533);
			this.Controls.Add(this.btnPngExport);
			this.Controls.Add(this.btnSvgExport);
			this.Controls.Add(this.pbTile);
			this.Controls.Add(this.btnPdfExport);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.diagramView1);
			this.Name = "Form1";
			this.Text = "PDF export demo";
			this.Load += new System.EventHandler(this.Form1_Load);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Nodes are created here rather than in the designer, so every run starts from this fixed
		/// layout.
		/// </summary>
		private void Form1_Load(object sender, System.EventArgs e)
		{
			// The wheel handler is attached in code, not in InitializeComponent.
			this.diagramView1.MouseWheel += new MouseEventHandler(diagramView1_MouseWheel);
			// Scrollbars are off in InitializeComponent and turned on here once the form loads.
			this.diagramView1.ShowScrollbars = true;

			// Create some nodes...
			ShapeNode n1 = diagram1.Factory.CreateShapeNode(23, 25, 24, 26);
			n1.Text = "This example demonstrates some of the <color=#FF0000><i>FlowChart.NET</i></color> export capabilities.";
			n1.PolygonalTextLayout = true;
			// Without this the tags in Text are not read as formatting.
			n1.EnableStyledText = true;
			n1.Brush = new MindFusion.Drawing.SolidBrush(Color.NavajoWhite);
			
			ShapeNode n2 = diagram1.Factory.CreateShapeNode(55, 25, 23, 22);
			n2.Text = "A node filled with a HatchBrush.";
			n2.Brush = new HatchBrush(System.Drawing.Drawing2D.HatchStyle.LightUpwardDiagonal, Color.Red, Color.Gainsboro);
			// This size is in points, while the diagram's default font uses world units, so this
			// node's text does not follow the 2.9-unit default.
			n2.Font = new System.Drawing.Font("Courier", 10, FontStyle.Bold, GraphicsUnit.Point);
			ShapeNode n3 = diagram1.Factory.CreateShapeNode(85, 25, 22, 22);
			n3.Text = "A node filled with a SolidBrush.";
			n3.Brush = new MindFusion.Drawing.SolidBrush(Color.DeepSkyBlue);

			ShapeNode n4 = diagram1.Factory.CreateShapeNode(55, 55, 22, 22);
			n4.Text = "A node filled with a gradient brush.";
			n4.Brush = new LinearGradientBrush(Color.Green, Color.LightCyan, 30);
			ShapeNode n5 = diagram1.Factory.CreateShapeNode(85, 55, 22, 22);
			n5.Text = "A node filled with a texture brush.";
			// The hidden pbTile picture box only supplies this tile image.
			n5.Brush = new MindFusion.Drawing.TextureBrush(this.pbTile.Image);
			n5.ImageAlign = ImageAlign.Stretch;
			n5.TextColor = Color.White;

			ShapeNode n6 = diagram1.Factory.CreateShapeNode(115, 55, 24, 22);
			n6.Text = "And <b>some</b> <i>more</i> <color=#0000FF>formatted</color> text.";
			n6.PolygonalTextLayout = true;
			n6.EnableStyledText = true;
			n6.Brush = new MindFusion.Drawing.SolidBrush(Color.Wheat);
			// A transparent shadow hides n6's shadow while the other nodes keep theirs.
			n6.ShadowColor = Color.Transparent;

			// The two header cells get their own brushes, and tn.Brush colours the rest of the
			// table.
			TableNode tn = diagram1.Factory.CreateTableNode(10, 55, 38, 45);
			tn[0,0].Text = "Member";
			tn[1,0].Text = "Description";
			tn[0,0].Brush = new MindFusion.Drawing.SolidBrush(Color.Yellow);
			tn[1,0].Brush = new MindFusion.Drawing.SolidBrush(Color.Orange);
			tn.Brush = new MindFusion.Drawing.SolidBrush(Color.LightGray);

			// The container node is not kept in a variable, so no link is made to it.
			diagram1.Factory.CreateContainerNode(115, 5, 38, 45);

			// Create connections between nodes
			diagram1.Factory.CreateDiagramLink(n1, n2);
			// The links chain n1 through n6 in order; the table and the container stay
			// unconnected.
			diagram1.Factory.CreateDiagramLink(n2, n3);
			diagram1.Factory.CreateDiagramLink(n3, n4);
			diagram1.Factory.CreateDiagramLink(n4, n5);
			diagram1.Factory.CreateDiagramLink(n5, n6);
		}

		/// <summary>
		/// Cancelling the dialog skips the export, and a fresh exporter is created on each click.
		/// </summary>
		private void btnPdfExport_Click(object sender, System.EventArgs e)
		{
			// One SaveFileDialog serves all three exports, so each handler sets its own extension
			// and filter first.
			saveFileDialog.DefaultExt = "pdf";
			saveFileDialog.Filter = "PDF files|*.pdf";

			if(saveFileDialog.ShowDialog() == DialogResult.OK)
			{
				MindFusion.Diagramming.Export.PdfExporter exporter = new MindFusion.Diagramming.Export.PdfExporter();
				// diagramView1.Diagram is diagram1, so the whole diagram is written, not just the
				// visible area.
				exporter.Export(diagramView1.Diagram, saveFileDialog.FileName);
			}
		}

		/// <summary>
		/// New font, brush and pen objects are made on every call and disposed at the end, so
		/// nothing is held between draws.
		/// </summary>
		private void diagram1_DrawBackground(object sender, DiagramEventArgs e)
		{
			// World units make the size 4 diagram units, so the note's text scales with the zoom
			// like the nodes do.
			Font f = new Font("Arial", 4, GraphicsUnit.World);
			
			// This is the GDI+ brush that Graphics needs, which is why it is fully qualified to
			// tell it apart from the MindFusion.Drawing brushes used for nodes.
			System.Drawing.Brush brush = new System.Drawing.SolidBrush(Color.Red);
			// A width of 0 makes GDI+ draw a one-pixel line at any zoom.
			System.Drawing.Pen pen = new System.Drawing.Pen(Color.Blue, 0);

			// The note occupies the diagram's top-left corner, 40 by 30 diagram units.
			RectangleF bounds = new RectangleF(0,0,40, 30);

			e.Graphics.FillRectangle(System.Drawing.Brushes.SeaShell, bounds.X, bounds.Y, bounds.Width, bounds.Height);
			// The border is drawn after the fill so the fill cannot cover it, and the text goes on
			// last.
			e.Graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width, bounds.Height);
			// With a rectangle, DrawString wraps the sentence inside the 40 by 30 note.
			e.Graphics.DrawString("Custom-drawn graphic elements are exported to PDF and SVG too!", f, brush, bounds);

			// Only objects made in this call are disposed; Brushes.SeaShell is a shared system
			// brush and must stay undisposed.
			brush.Dispose();
			pen.Dispose();
			f.Dispose();
		}

		/// <summary>
		/// Unlike the PDF handler, this one sets an exporter option before writing.
		/// </summary>
		private void btnSvgExport_Click(object sender, System.EventArgs e)
		{
			saveFileDialog.DefaultExt = "svg";
			saveFileDialog.Filter = "SVG files|*.svg";

			if(saveFileDialog.ShowDialog() == DialogResult.OK)
			{
				SvgExporter exporter = new SvgExporter();
				// Images go inside the SVG file instead of into separate files.
				exporter.ExternalImages = false;
				exporter.Export(diagramView1.Diagram, saveFileDialog.FileName);
			}
		}

		private void btnPngExport_Click(object sender, System.EventArgs e)
		{
			saveFileDialog.DefaultExt = "png";
			saveFileDialog.Filter = "PNG files|*.png";

			if(saveFileDialog.ShowDialog() == DialogResult.OK)
			{
				// The diagram is rendered to an in-memory image instead of going through an
				// exporter class.
				Image bmp = diagram1.CreateImage();
                // Given only a path, Image.Save picks the encoder from the image's own format, not
                // from the .png extension.
                bmp.Save(saveFileDialog.FileName);
                // Disposing releases the GDI+ bitmap right away rather than waiting for
                // finalization.
                bmp.Dispose();
            }
		}

		private void diagramView1_MouseWheel(object sender, MouseEventArgs e)
		{
			// Integer division: a standard 120-unit wheel notch adds 3 to ZoomFactor, scrolling
			// back subtracts 3, and any Delta smaller than 40 in magnitude adds nothing.
			this.diagramView1.ZoomFactor += e.Delta/40;
		}
	}
}
