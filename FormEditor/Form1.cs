/*
 * A small form designer in which the user draws Button, TextBox or Label control nodes on a
 * diagram. The palette list sets the view's DefaultControlType, which the DrawControls behavior
 * uses for each new node. Diagram events then adjust new controls: InitializeNode sets TextBox and
 * Label defaults, NodeCreated numbers buttons, and NodeActivated shows the active control in the
 * property grid. Save and Load write and read the whole diagram through file dialogs.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.Drawing;
using MindFusion.Diagramming;
using MindFusion.Diagramming.WinForms;

namespace FormEditor
{
	public class Form1 : System.Windows.Forms.Form
	{
		private MindFusion.Diagramming.WinForms.DiagramView formView;
		private MindFusion.Diagramming.Diagram form;
		private System.Windows.Forms.Button btnSave;
		private System.Windows.Forms.Button btnLoad;
		private System.Windows.Forms.ListBox palette;
		private System.Windows.Forms.PropertyGrid props;

		private System.ComponentModel.Container components = null;

		public Form1()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.formView = new MindFusion.Diagramming.WinForms.DiagramView();
			this.form = new MindFusion.Diagramming.Diagram();
			this.btnSave = new System.Windows.Forms.Button();
			this.btnLoad = new System.Windows.Forms.Button();
			this.palette = new System.Windows.Forms.ListBox();
			this.props = new System.Windows.Forms.PropertyGrid();
			this.SuspendLayout();
			// 
			// formView
			// 
			this.formView.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left 
				| System.Windows.Forms.AnchorStyles.Right;
			this.formView.Behavior = MindFusion.Diagramming.Behavior.DrawControls;
			this.formView.Diagram = this.form;
			this.formView.Location = new System.Drawing.Point(0, 8);
			this.formView.Name = "formView";
			this.formView.Size = new System.Drawing.Size(600, 648);
			this.formView.TabIndex = 0;
			// 
			// form
			// 
			this.form.BackBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.form.Font = new System.Drawing.Font("Microsoft Sans Serif", 2.9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World);
			this.form.NodeActivated += new MindFusion.Diagramming.NodeEventHandler(this.form_NodeActivated);
			this.form.InitializeNode += new MindFusion.Diagramming.NodeEventHandler(this.form_InitializeNode);
			this.form.NodeCreated += new MindFusion.Diagramming.NodeEventHandler(this.form_NodeCreated);
			// 
			// btnSave
			// 
			this.btnSave.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.btnSave.Location = new System.Drawing.Point(736, 8);
			this.btnSave.Name = "btnSave";
			this.btnSave.Size = new System.Drawing.Size(75, 23);
			this.btnSave.TabIndex = 1;
			this.btnSave.Text = "Save";
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// btnLoad
			// 
			this.btnLoad.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.btnLoad.Location = new System.Drawing.Point(736, 40);
			this.btnLoad.Name = "btnLoad";
			this.btnLoad.Size = new System.Drawing.Size(75, 23);
			this.btnLoad.TabIndex = 2;
			this.btnLoad.Text = "Load";
			this.btnLoad.Click += new System.EventHandler(this.btnLoad_Click);
			// 
			// palette
			// 
			this.palette.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.palette.Items.AddRange(new object[] {
															"Button",
															"TextBox",
															"Label"});
			this.palette.Location = new System.Drawing.Point(608, 8);
			this.palette.Name = "palette";
			this.palette.Size = new System.Drawing.Size(112, 69);
			this.palette.TabIndex = 3;
			this.palette.SelectedIndexChanged += new System.EventHandler(this.palette_SelectedIndexChanged);
			// 
			// props
			// 
			this.props.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.props.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.props.Location = new System.Drawing.Point(608, 80);
			this.props.Name = "props";
			this.props.Size = new System.Drawing.Size(208, 568);
			this.props.TabIndex = 4;
			//
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(824, 656);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.props,
																		  this.palette,
																		  this.btnLoad,
																		  this.btnSave,
																		  this.formView});
			this.Name = "Form1";
			this.Text = "Form Editor";
			this.Load += new System.EventHandler(this.Form1_Load);
			this.ResumeLayout(false);
		}
		#endregion

		[STAThread]
		static void Main() 
		{
			// Runs the message loop until the editor window closes.
			Application.Run(new Form1());
		}

		private void Form1_Load(object sender, EventArgs e)
		{
			// Setting the index fires SelectedIndexChanged, so the default control type is Button
			// before the first drawing.
			palette.SelectedIndex = 0;
			// Replaces the white designer brush so the canvas matches the window color.
			form.BackBrush = new MindFusion.Drawing.SolidBrush(BackColor);
			form.ShowGrid = true;
		}

		private void form_NodeCreated(object sender, NodeEventArgs e)
		{
			if (e.Node is ControlNode)
			{
				ControlNode cn = (ControlNode)e.Node;
				if (cn.Control is Button)
				{
					Button button = (Button)cn.Control;
					// The number comes from the current node count, so after deletions a new
					// button can repeat an earlier name.
					button.Text = "Button" + form.Nodes.Count;
				}
			}
		}

		private void btnSave_Click(object sender, EventArgs e)
		{
			SaveFileDialog dlg = new SaveFileDialog();
			// DefaultExt appends the extension when the user types a file name without one.
			dlg.DefaultExt = ".form";
			if (dlg.ShowDialog() == DialogResult.OK)
				form.SaveToFile(dlg.FileName);
		}

		private void btnLoad_Click(object sender, EventArgs e)
		{
			OpenFileDialog dlg = new OpenFileDialog();
			dlg.DefaultExt = ".form";
			// Loading replaces the current diagram's contents with the file's, but the property
			// grid keeps showing whatever control it held before.
			if (dlg.ShowDialog() == DialogResult.OK)
				form.LoadFromFile(dlg.FileName);
		}

		private void palette_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Cases must follow the order of palette.Items; with no selection (-1) the previous
			// control type stays in effect.
			switch (palette.SelectedIndex)
			{
				case 0 : formView.DefaultControlType = typeof(Button);	break;
				case 1 : formView.DefaultControlType = typeof(TextBox);	break;
				case 2 : formView.DefaultControlType = typeof(Label);	break;
			}
		}

		/// <summary>
		/// This runs for every new node, before NodeCreated.
		/// </summary>
		private void form_InitializeNode(object sender, NodeEventArgs e)
		{
			ControlNode cnode = e.Node as ControlNode;
			if (cnode != null)
			{
				TextBox txt = cnode.Control as TextBox;
				// With Multiline on, the text box height follows the node instead of being fixed
				// by the font.
				if (txt != null)
					txt.Multiline = true;

				Label lbl = cnode.Control as Label;
				if (lbl != null)
					lbl.Text = "Label";
			}
		}

		private void form_NodeActivated(object sender, NodeEventArgs e)
		{
			ControlNode cnode = e.Node as ControlNode;
			// Activating a node that is not a control node leaves the property grid showing the
			// previous control.
			if (cnode != null)
				props.SelectedObject = cnode.Control;
		}
	}
}
