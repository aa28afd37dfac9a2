/*
 * Builds a fixed dialog whose OK and Cancel buttons, also bound to Enter and Escape, close it
 * under ShowDialog with that result.
 */
using System;
using System.Windows.Forms;

namespace SWDesigner
{
	/// <summary>
	/// A modal dialog that asks for one line of text, with OK and Cancel.
	/// </summary>
	public class NameDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _lblName;
		private System.Windows.Forms.TextBox _tbName;
		private System.Windows.Forms.Button _btnOK;
		private System.Windows.Forms.Button _btnCancel;

		public NameDialog(string label, string caption)
		{
			InitializeComponent(label, caption);
		}

		private void InitializeComponent(string label, string caption)
		{
			this._lblName = new System.Windows.Forms.Label();
			this._tbName = new System.Windows.Forms.TextBox();
			this._btnOK = new System.Windows.Forms.Button();
			this._btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _lblName
			// 
			this._lblName.Location = new System.Drawing.Point(8, 8);
			this._lblName.Name = "_lblName";
			this._lblName.Size = new System.Drawing.Size(272, 16);
			this._lblName.Text = label;
			// 
			// _tbName
			// 
			this._tbName.Location = new System.Drawing.Point(8, 28);
			this._tbName.Name = "_tbName";
			this._tbName.Size = new System.Drawing.Size(272, 20);
			this._tbName.TabIndex = 0;
			// 
			// _btnOK
			// 
			this._btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._btnOK.Location = new System.Drawing.Point(124, 60);
			this._btnOK.Name = "_btnOK";
			this._btnOK.TabIndex = 1;
			this._btnOK.Text = "OK";
			// 
			// _btnCancel
			// 
			this._btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._btnCancel.Location = new System.Drawing.Point(205, 60);
			this._btnCancel.Name = "_btnCancel";
			this._btnCancel.TabIndex = 2;
			this._btnCancel.Text = "Cancel";
			// 
			// NameDialog
			// 
			this.AcceptButton = this._btnOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._btnCancel;
			this.ClientSize = new System.Drawing.Size(288, 92);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this._btnCancel,
																		  this._btnOK,
																		  this._tbName,
																		  this._lblName});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "NameDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = caption;
			this.ResumeLayout(false);
		}

		/// <summary>
		/// The text typed in the box.
		/// </summary>
		protected string Value
		{
			// Protected, so only a subclass can read or set the typed text.
			get{return _tbName.Text;}
			set{_tbName.Text = value;}
		}
	}
}
