using System.Drawing;
using System.Windows.Forms;

using MindFusion.Diagramming;

namespace FCDemoNET
{
	/// <summary>
	/// Walks through a dialogue chart as its user would: the current box's text is shown with one
	/// button per outgoing link, and a button moves the tour to that link's destination. The tour
	/// starts at the first box without incoming links.
	/// </summary>
	public class TourForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _textLabel;
		private System.Windows.Forms.FlowLayoutPanel _choicesPanel;
		private System.Windows.Forms.Button _closeBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public TourForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// The dialogue chart to walk through; assign it before showing the form.
		/// </summary>
		public Diagram TheChart
		{
			set
			{
				DiagramNode start = null;
				foreach (DiagramNode node in value.Nodes)
				{
					if (start == null)
						start = node;
					if (node.IncomingLinks.Count == 0)
					{
						start = node;
						break;
					}
				}
				ShowNode(start);
			}
		}

		private void ShowNode(DiagramNode node)
		{
			_choicesPanel.Controls.Clear();
			if (node == null)
			{
				_textLabel.Text = "The diagram is empty.";
				return;
			}

			ShapeNode shape = node as ShapeNode;
			_textLabel.Text = shape == null ? "" : shape.EnableStyledText ?
				System.Text.RegularExpressions.Regex.Replace(shape.Text, "<[^>]*>", "") : shape.Text;
			foreach (DiagramLink link in node.OutgoingLinks)
			{
				Button choice = new Button();
				choice.AutoSize = true;
				choice.Text = link.Text.Length > 0 ? link.Text : "Next";
				choice.Tag = link.Destination;
				choice.Click += new System.EventHandler(OnChoiceClick);
				_choicesPanel.Controls.Add(choice);
			}
		}

		private void OnChoiceClick(object sender, System.EventArgs e)
		{
			ShowNode((DiagramNode)((Button)sender).Tag);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._textLabel = new System.Windows.Forms.Label();
			this._choicesPanel = new System.Windows.Forms.FlowLayoutPanel();
			this._closeBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _textLabel
			// 
			this._textLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._textLabel.Location = new System.Drawing.Point(8, 8);
			this._textLabel.Name = "_textLabel";
			this._textLabel.Size = new System.Drawing.Size(336, 80);
			this._textLabel.TabIndex = 0;
			this._textLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// _choicesPanel
			// 
			this._choicesPanel.Location = new System.Drawing.Point(8, 96);
			this._choicesPanel.Name = "_choicesPanel";
			this._choicesPanel.Size = new System.Drawing.Size(336, 64);
			this._choicesPanel.TabIndex = 1;
			// 
			// _closeBtn
			// 
			this._closeBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._closeBtn.Location = new System.Drawing.Point(269, 168);
			this._closeBtn.Name = "_closeBtn";
			this._closeBtn.TabIndex = 2;
			this._closeBtn.Text = "Close";
			// 
			// TourForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._closeBtn;
			this.ClientSize = new System.Drawing.Size(352, 201);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this._closeBtn,
																		  this._choicesPanel,
																		  this._textLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "TourForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Dialogue Tour";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
