/*
 * A modal dialog that collects a method declaration: an access modifier, a return type and a name.
 * Both combo boxes are filled with fixed lists but keep the default editable drop-down style, so
 * the user can also type a value. Enter triggers the OK button's Click handler and Esc closes the
 * dialog with DialogResult.Cancel.
 */
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Asks for a method declaration: access, return type and name.
	/// </summary>
	public partial class MethodInfoForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _accessLabel;
		private System.Windows.Forms.ComboBox _accessComboBox;
		private System.Windows.Forms.Label _typeLabel;
		/// <summary>
		/// The fixed list offers void, int, string, bool, float and object, and typed text is
		/// accepted as well.
		/// </summary>
		private System.Windows.Forms.ComboBox _returnTypeCombo;
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameTxt;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public MethodInfoForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The disposing flag is true only for an explicit Dispose call, not finalization, so
			// managed components are released only then.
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
			this._accessLabel = new System.Windows.Forms.Label();
			this._accessComboBox = new System.Windows.Forms.ComboBox();
			this._typeLabel = new System.Windows.Forms.Label();
			this._returnTypeCombo = new System.Windows.Forms.ComboBox();
			this._nameLabel = new System.Windows.Forms.Label();
			this._nameTxt = new System.Windows.Forms.TextBox();
			this._okBtn = new System.Windows.Forms.Button();
			this._cancelBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _accessLabel
			// 
			this._accessLabel.Location = new System.Drawing.Point(8, 11);
			this._accessLabel.Name = "_accessLabel";
			this._accessLabel.Size = new System.Drawing.Size(100, 16);
			this._accessLabel.TabIndex = 0;
			this._accessLabel.Text = "Access:";
			// 
			// _accessComboBox
			// 
			this._accessComboBox.Location = new System.Drawing.Point(112, 8);
			this._accessComboBox.Name = "_accessComboBox";
			this._accessComboBox.Size = new System.Drawing.Size(200, 22);
			this._accessComboBox.TabIndex = 1;
			this._accessComboBox.Items.AddRange(new object[] {"public", "protected", "internal", "private"});
			// 
			// _typeLabel
			// 
			this._typeLabel.Location = new System.Drawing.Point(8, 41);
			this._typeLabel.Name = "_typeLabel";
			this._typeLabel.Size = new System.Drawing.Size(100, 16);
			this._typeLabel.TabIndex = 2;
			this._typeLabel.Text = "Return type:";
			// 
			// _returnTypeCombo
			// 
			this._returnTypeCombo.Location = new System.Drawing.Point(112, 38);
			this._returnTypeCombo.Name = "_returnTypeCombo";
			this._returnTypeCombo.Size = new System.Drawing.Size(200, 22);
			this._returnTypeCombo.TabIndex = 3;
			this._returnTypeCombo.Items.AddRange(new object[] {"void", "int", "string", "bool", "float", "object"});
			// 
			// _nameLabel
			// 
			this._nameLabel.Location = new System.Drawing.Point(8, 71);
			this._nameLabel.Name = "_nameLabel";
			this._nameLabel.Size = new System.Drawing.Size(100, 16);
			this._nameLabel.TabIndex = 4;
			this._nameLabel.Text = "Name:";
			// 
			// _nameTxt
			// 
			this._nameTxt.Location = new System.Drawing.Point(112, 68);
			this._nameTxt.Name = "_nameTxt";
			this._nameTxt.Size = new System.Drawing.Size(200, 22);
			this._nameTxt.TabIndex = 5;
			// 
			// _okBtn
			// 
			this._okBtn.Location = new System.Drawing.Point(156, 106);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 6;
			this._okBtn.Text = "OK";
			this._okBtn.Click += new System.EventHandler(this._okBtn_Click);
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(237, 106);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 7;
			this._cancelBtn.Text = "Cancel";
			// 
			// MethodInfoForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(324, 137);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this._cancelBtn,
																						this._okBtn,
																						this._nameTxt,
																						this._nameLabel,
																						this._returnTypeCombo,
																						this._typeLabel,
																						this._accessComboBox,
																						this._accessLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "MethodInfoForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Method";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
