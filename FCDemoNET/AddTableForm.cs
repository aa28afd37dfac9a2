/*
 * A fixed-size modal dialog that asks for one table name. OK and Cancel close it with their dialog
 * results and are bound to Enter and Escape, so a caller shows it with ShowDialog, checks the
 * result and then reads TableName.
 */
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Asks for the name of a new table.
	/// </summary>
	public class AddTableForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public AddTableForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Reads and writes the text box directly, so setting it before ShowDialog pre-fills the
		/// field; the text comes back as typed, untrimmed and possibly empty.
		/// </summary>
		public string TableName
		{
			get { return _nameEdit.Text; }
			set { _nameEdit.Text = value; }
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
			this._nameLabel = new System.Windows.Forms.Label();
			this._nameEdit = new System.Windows.Forms.TextBox();
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(8, 11);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(100, 16);
			this._nameLabel.TabIndex = 0;
			this._nameLabel.Text = "Table name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(112, 8);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(200, 22);
			this._nameEdit.TabIndex = 1;
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(156, 46);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 2;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(237, 46);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 3;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddTableForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(324, 77);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this._cancelBtn,
																						this._okBtn,
																						this._nameEdit,
																						this._nameLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddTableForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add Table";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
