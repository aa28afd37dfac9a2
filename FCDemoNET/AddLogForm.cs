/*
 * Fixed-size dialog that asks for one line of text; its Log button, also triggered by Enter,
 * closes it with an OK result so the caller can then read the typed text through Log.
 */
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Summary description for AddLogForm.
	/// </summary>
	public class AddLogForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _logLabel;
		private System.Windows.Forms.TextBox _logEdit;
		private System.Windows.Forms.Button _logBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components;

		public AddLogForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Reads the text box on each call, so read it before the form is disposed.
		/// </summary>
		public string Log
		{
			get { return _logEdit.Text; }
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Owned components are released only on explicit disposal, not from the finalizer.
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
			this._logLabel = new System.Windows.Forms.Label();
			this._logEdit = new System.Windows.Forms.TextBox();
			this._logBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _logLabel
			// 
			this._logLabel.Location = new System.Drawing.Point(8, 8);
			this._logLabel.Name = "_logLabel";
			this._logLabel.Size = new System.Drawing.Size(100, 16);
			this._logLabel.TabIndex = 0;
			this._logLabel.Text = "Enter log event:";
			// 
			// _logEdit
			// 
			this._logEdit.Location = new System.Drawing.Point(8, 32);
			this._logEdit.Name = "_logEdit";
			this._logEdit.Size = new System.Drawing.Size(272, 22);
			this._logEdit.TabIndex = 1;
			this._logEdit.Text = "";
			// 
			// _logBtn
			// 
			this._logBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._logBtn.Location = new System.Drawing.Point(109, 72);
			this._logBtn.Name = "_logBtn";
			this._logBtn.TabIndex = 2;
			this._logBtn.Text = "Log";
			// 
			// AddLogForm
			// 
			this.AcceptButton = this._logBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.ClientSize = new System.Drawing.Size(292, 105);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																										this._logBtn,
																										this._logEdit,
																										this._logLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddLogForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Add Event Log";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
