using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;

namespace Controls
{
	/// <summary>
	/// This sample demonstrates how to use the <b>overview control</b> ( <see cref="!:MindFusion.Diagramming.WinForms.OverviewForm" /> class), the <b>ruler control</b> ( <see cref="!:MindFusion.Diagramming.WinForms.Ruler" /> class) and the <b>shape toolbar</b> ( <see cref="!:MindFusion.Diagramming.WinForms.ShapeToolBar" /> class).
	/// </summary>
	/// <remarks>
	/// <para>
	/// Place a ShapeToolbar on your form and use its <see cref="P:MindFusion.Diagramming.WinForms.ShapeToolBar.Diagram">Diagram</see> property to hook it to your diagram control.
	/// </para>
	/// <para>
	/// Place a Ruler on your form and use its <see cref="P:MindFusion.Diagramming.WinForms.Ruler.Diagram">Diagram</see> property to hook it to your diagram control. You should add the diagram control to the ruler's <see cref="P:System.Windows.Forms.Control.Controls">Controls</see> collection at run time.
	/// </para>
	/// <para>
	/// You can also use an OverView at run time. To do so create an instance of the <see cref="!:MindFusion.Diagramming.WinForms.OverviewForm" /> class and use its <see cref="M:MindFusion.Diagramming.WinForms.OverviewForm.SetView">SetView method</see> to set the <see cref="!:MindFusion.Diagramming.WinForms.DiagramView" /> method. You can keep the <see cref="!:OverviewForm" /> form as a child form or show it as a modeless dialog.
	/// </para>
	/// </remarks>
	public class MainForm : Form
	{
		private MindFusion.Diagramming.WinForms.ShapeToolBar shapeToolBar1;
		private MindFusion.Diagramming.WinForms.Ruler ruler;
		private MindFusion.Diagramming.WinForms.DiagramView diagramView;
		private System.ComponentModel.Container components = null;
		private MindFusion.Diagramming.Diagram diagram;
		private OverviewForm _overviewForm;

		/// <summary>
		/// Initializes the form and 
		/// creates an overview window.
		/// </summary>
		public MainForm()
		{
			InitializeComponent();

			_overviewForm = new OverviewForm();
			// The overview must be given the view before it is shown so it has a diagram to draw.
			_overviewForm.SetView (diagramView);
			// Owning the overview keeps it above the main window and closes and minimizes it along
			// with it.
			_overviewForm.Owner = this;
			_overviewForm.Show ();
		}

		/// <summary>
		/// Disposes the form controls.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				// Stays null unless the designer adds components, so it is checked before
				// disposing.
				if( components != null )
					components.Dispose();
			}
			base.Dispose (disposing);
		}


		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
			this.shapeToolBar1 = new MindFusion.Diagramming.WinForms.ShapeToolBar();
			this.ruler = new MindFusion.Diagramming.WinForms.Ruler();
			this.diagramView = new MindFusion.Diagramming.WinForms.DiagramView();
			this.diagram = new MindFusion.Diagramming.Diagram();
			this.ruler.SuspendLayout();
			this.SuspendLayout();
			// 
			// shapeToolBar1
			// 
			this.shapeToolBar1.AllowDrag = true;
			this.shapeToolBar1.ButtonSize = new System.Drawing.Size(22, 22);
			this.shapeToolBar1.DropDownArrows = true;
			this.shapeToolBar1.Location = new System.Drawing.Point(0, 0);
			this.shapeToolBar1.Name = "shapeToolBar1";
			this.shapeToolBar1.ShapeFillColor = System.Drawing.Color.FromArgb(((System.Byte)(100)), ((System.Byte)(150)), ((System.Byte)(210)));
			this.shapeToolBar1.Shapes = null;
			this.shapeToolBar1.ShowToolTips = true;
			this.shapeToolBar1.Size = new System.Drawing.Size(494, 116);
			this.shapeToolBar1.TabIndex = 1;
			this.shapeToolBar1.ShapeClicked += new MindFusion.Diagramming.ShapeEventHandler(this.shapeToolBar1_ShapeClicked);
			// 
			// ruler
			// 
			this.ruler.AllowDrop = true;
			this.ruler.Controls.Add(this.diagramView);
			this.ruler.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ruler.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.4F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ruler.Location = new System.Drawing.Point(0, 116);
			this.ruler.Name = "ruler";
			this.ruler.Size = new System.Drawing.Size(494, 265);
			this.ruler.TabIndex = 2;
			this.ruler.Text = "ruler1";
			// 
			// diagramView
			// 
			this.diagramView.AllowDrop = true;
			this.diagramView.Behavior = MindFusion.Diagramming.Behavior.Design;
			this.diagramView.Diagram = this.diagram;
			this.diagramView.Dock = System.Windows.Forms.DockStyle.Fill;
			this.diagramView.InplaceEditFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.diagramView.Location = new System.Drawing.Point(18, 18);
			this.diagramView.Name = "diagramView";
			this.diagramView.PrintOptions.RenderTarget = MindFusion.Diagramming.RenderTarget.Printer;
			this.diagramView.PrintOptions.TargetView = null;
			this.diagramView.Size = new System.Drawing.Size(476, 247);
			this.diagramView.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			this.diagramView.TabIndex = 3;
			this.diagramView.Text = "diagramView1";
			// 
			// diagram
			// 
			this.diagram.BackgroundImageAlign = MindFusion.Drawing.ImageAlign.Stretch;
			this.diagram.Bounds = ((System.Drawing.RectangleF)(resources.GetObject("diagram.Bounds")));
			this.diagram.ContainerMargin = 10F;
			this.diagram.ContainerMinimumSize = ((System.Drawing.SizeF)(resources.GetObject("diagram.ContainerMinimumSize")));
			this.diagram.Font = new System.Drawing.Font("Microsoft Sans Serif", 3.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World);
			this.diagram.Interaction = null;
			this.diagram.ShapePen = new MindFusion.Drawing.Pen("0/#FF000000/2/0/4/0/0.4/0.6/1//0/0/0/");
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(494, 381);
			this.Controls.Add(this.ruler);
			this.Controls.Add(this.shapeToolBar1);
			this.Name = "MainForm";
			this.Text = "FlowChart.NET Miscellaneous Controls";
			this.Load += new System.EventHandler(this.MainForm_Load);
			this.ruler.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
        
		/// <summary>
		/// Application's entry point.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// Windows Forms needs the single-threaded apartment for drag-and-drop and the
			// clipboard.
			Application.Run(new MainForm());
		}

		private void MainForm_Load(object sender, System.EventArgs e)
		{
			ShapeNode node = new ShapeNode (diagramView.Diagram);
			node.Bounds = new System.Drawing.RectangleF(10, 10, 90, 40);
			node.PolygonalTextLayout = true;
			// Styled text lets the <b> tags in the text below render as bold instead of showing as
			// literal characters.
			node.EnableStyledText = true;
			node.Text = "This sample demonstrates the auxiliary controls available with FlowChart.NET Pro edition: the <b>Overview</b>, the <b>Ruler</b> and the <b>ShapeToolbar</b>";

			diagramView.Diagram.Nodes.Add(node);
			// Cleared after the node is added so the diagram opens with nothing selected.
			node.Selected = false;
		}

		private void shapeToolBar1_ShapeClicked(object sender, MindFusion.Diagramming.ShapeEventArgs e)
		{
			// Only nodes created after this use the new shape; existing nodes keep theirs.
			diagram.DefaultShape = e.Shape;
		}
	}
}
