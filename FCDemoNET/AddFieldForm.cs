/*
 * A fixed dialog for a field's name and a type chosen from a list of five. The write-only setters
 * preset it, and FieldName and FieldTypeText read it back once OK or Cancel closes it.
 * AcceptBtnText relabels the OK button.
 */
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Asks for the name and type of a table field.
	/// </summary>
	public class AddFieldForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _typeLabel;
		private System.Windows.Forms.ComboBox _typeCombo;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public AddFieldForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		public string FieldName
		{
			get { return _nameEdit.Text; }
			set { _nameEdit.Text = value; }
		}

		/// <summary>
		/// Index of the type in the list; the text of the chosen type is FieldTypeText.
		/// </summary>
		public int FieldType
		{
			// Must lie in -1 to 4 for the five listed types, or the combo box throws; -1 clears
			// the choice, and 1 makes FieldTypeText return "varchar".
			set { _typeCombo.SelectedIndex = value; }
		}

		public string FieldTypeText
		{
			// The combo box keeps its default editable style, so this can be typed text that is
			// not one of the listed types.
			get { return _typeCombo.Text; }
			set { _typeCombo.Text = value; }
		}

		public string AcceptBtnText
		{
			set { _okBtn.Text = value; }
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
			this._typeLabel = new System.Windows.Forms.Label();
			this._typeCombo = new System.Windows.Forms.ComboBox();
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
			this._nameLabel.Text = "Field name:";
			// 
			// _nameEdit
			// 
			this._nameEdit.Location = new System.Drawing.Point(112, 8);
			this._nameEdit.Name = "_nameEdit";
			this._nameEdit.Size = new System.Drawing.Size(200, 22);
			this._nameEdit.TabIndex = 1;
			// 
			// _typeLabel
			// 
			this._typeLabel.Location = new System.Drawing.Point(8, 41);
			this._typeLabel.Name = "_typeLabel";
			this._typeLabel.Size = new System.Drawing.Size(100, 16);
			this._typeLabel.TabIndex = 2;
			this._typeLabel.Text = "Field type:";
			// 
			// _typeCombo
			// 
			this._typeCombo.Location = new System.Drawing.Point(112, 38);
			this._typeCombo.Name = "_typeCombo";
			this._typeCombo.Size = new System.Drawing.Size(200, 22);
			this._typeCombo.TabIndex = 3;
			this._typeCombo.Items.AddRange(new object[] {"int", "varchar", "datetime", "float", "bit"});
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(156, 76);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 4;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(237, 76);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 5;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddFieldForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(324, 107);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this._cancelBtn,
																						this._okBtn,
																						this._typeCombo,
																						this._typeLabel,
																						this._nameEdit,
																						this._nameLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddFieldForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add Field";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
