using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Shows the demo's name, the version of the diagramming assembly, and the folder that the
	/// sample files are loaded from.
	/// </summary>
	public class AboutForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _titleLabel;
		private System.Windows.Forms.Label _versionLabel;
		private System.Windows.Forms.Label _folderLabel;
		private System.Windows.Forms.Button _okBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public AboutForm(string appPath)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			_versionLabel.Text = "Version " + typeof(MindFusion.Diagramming.Diagram).Assembly.GetName().Version;
			_folderLabel.Text = "Samples folder: " + appPath;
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
			this._titleLabel = new System.Windows.Forms.Label();
			this._versionLabel = new System.Windows.Forms.Label();
			this._folderLabel = new System.Windows.Forms.Label();
			this._okBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _titleLabel
			// 
			this._titleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold);
			this._titleLabel.Location = new System.Drawing.Point(8, 8);
			this._titleLabel.Name = "_titleLabel";
			this._titleLabel.Size = new System.Drawing.Size(336, 24);
			this._titleLabel.TabIndex = 0;
			this._titleLabel.Text = "Diagramming Demo";
			// 
			// _versionLabel
			// 
			this._versionLabel.Location = new System.Drawing.Point(8, 40);
			this._versionLabel.Name = "_versionLabel";
			this._versionLabel.Size = new System.Drawing.Size(336, 16);
			this._versionLabel.TabIndex = 1;
			// 
			// _folderLabel
			// 
			this._folderLabel.Location = new System.Drawing.Point(8, 64);
			this._folderLabel.Name = "_folderLabel";
			this._folderLabel.Size = new System.Drawing.Size(336, 32);
			this._folderLabel.TabIndex = 2;
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(139, 104);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 3;
			this._okBtn.Text = "OK";
			// 
			// AboutForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._okBtn;
			this.ClientSize = new System.Drawing.Size(352, 137);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this._okBtn,
																		  this._folderLabel,
																		  this._versionLabel,
																		  this._titleLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AboutForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "About";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
