/*
 * A fixed dialog whose OK and Cancel buttons, also bound to Enter and Esc, close it with that
 * DialogResult. The caller then reads the name and description through properties. Single lines of
 * the two multiline boxes come through GetInput and GetOutput, which share GetLine.
 */
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Asks for an entity's name, description, and up to three inputs and outputs, one per line.
	/// </summary>
	public class AddEntityForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _descriptionLabel;
		private System.Windows.Forms.TextBox _descriptionEdit;
		private System.Windows.Forms.Label _inputsLabel;
		private System.Windows.Forms.TextBox _inputsEdit;
		private System.Windows.Forms.Label _outputsLabel;
		private System.Windows.Forms.TextBox _outputsEdit;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public AddEntityForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		public string EntityName
		{
			get { return _nameEdit.Text; }
		}

		public string EntityDescription
		{
			get { return _descriptionEdit.Text; }
		}

		/// <summary>
		/// The text of the given input line, or null when that line is missing or blank.
		/// </summary>
		public string GetInput(int index)
		{
			return GetLine(_inputsEdit, index);
		}

		public string GetOutput(int index)
		{
			return GetLine(_outputsEdit, index);
		}

		/// <summary>
		/// Takes the box's Lines and returns the chosen line untouched, spaces kept; only the blank
		/// test trims. For lines "a" and "  ", index 0 gives "a", 1 gives null as blank, and 2
		/// gives null as past the end.
		/// </summary>
		private static string GetLine(TextBox edit, int index)
		{
			string[] lines = edit.Lines;
			if (index >= lines.Length || lines[index].Trim().Length == 0)
				return null;
			return lines[index];
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// InitializeComponent never assigns components, so it stays null and only base.Dispose
			// does work.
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
			this._descriptionLabel = new System.Windows.Forms.Label();
			this._descriptionEdit = new System.Windows.Forms.TextBox();
			this._inputsLabel = new System.Windows.Forms.Label();
			this._inputsEdit = new System.Windows.Forms.TextBox();
			this._outputsLabel = new System.Windows.Forms.Label();
			this._outputsEdit = new System.Windows.Forms.TextBox();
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
			this._nameLabel.Text = "Name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(112, 8);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(200, 22);
			this._nameEdit.TabIndex = 1;
			// 
			// _descriptionLabel
			// 
			this._descriptionLabel.Location = new System.Drawing.Point(8, 41);
			this._descriptionLabel.Name = "_descriptionLabel";
			this._descriptionLabel.Size = new System.Drawing.Size(100, 16);
			this._descriptionLabel.TabIndex = 2;
			this._descriptionLabel.Text = "Description:";
			// 
			// _descriptionEdit
			// 
			this._descriptionEdit.Location = new System.Drawing.Point(112, 38);
			this._descriptionEdit.Name = "_descriptionEdit";
			this._descriptionEdit.Size = new System.Drawing.Size(200, 22);
			this._descriptionEdit.TabIndex = 3;
			// 
			// _inputsLabel
			// 
			this._inputsLabel.Location = new System.Drawing.Point(8, 71);
			this._inputsLabel.Name = "_inputsLabel";
			this._inputsLabel.Size = new System.Drawing.Size(100, 16);
			this._inputsLabel.TabIndex = 4;
			this._inputsLabel.Text = "Inputs:";
			// 
			// _inputsEdit
			// 
			this._inputsEdit.Location = new System.Drawing.Point(112, 68);
			this._inputsEdit.Name = "_inputsEdit";
			this._inputsEdit.Size = new System.Drawing.Size(200, 56);
			this._inputsEdit.TabIndex = 5;
			this._inputsEdit.Multiline = true;
			// 
			// _outputsLabel
			// 
			this._outputsLabel.Location = new System.Drawing.Point(8, 135);
			this._outputsLabel.Name = "_outputsLabel";
			this._outputsLabel.Size = new System.Drawing.Size(100, 16);
			this._outputsLabel.TabIndex = 6;
			this._outputsLabel.Text = "Outputs:";
			// 
			// _outputsEdit
			// 
			this._outputsEdit.Location = new System.Drawing.Point(112, 132);
			this._outputsEdit.Name = "_outputsEdit";
			this._outputsEdit.Size = new System.Drawing.Size(200, 56);
			this._outputsEdit.TabIndex = 7;
			this._outputsEdit.Multiline = true;
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(156, 204);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 8;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(237, 204);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 9;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddEntityForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(324, 235);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this._cancelBtn,
																						this._okBtn,
																						this._outputsEdit,
																						this._outputsLabel,
																						this._inputsEdit,
																						this._inputsLabel,
																						this._descriptionEdit,
																						this._descriptionLabel,
																						this._nameEdit,
																						this._nameLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddEntityForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Create Entity";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
