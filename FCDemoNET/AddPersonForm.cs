/*
 * A fixed dialog for a person's name, a free-text dates line and a picture, laid out like the
 * patient dialog without the address. The Picture button fills the zoomed picture box through
 * PictureControl.ChooseImage. The caller reads the values through read-only properties once OK or
 * Cancel closes it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Asks for a person's name, dates and picture.
	/// </summary>
	public class AddPersonForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _datesLabel;
		private System.Windows.Forms.TextBox _datesEdit;
		private System.Windows.Forms.PictureBox _picture;
		private System.Windows.Forms.Button _pictureBtn;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public AddPersonForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		public string PersonName
		{
			get { return _nameEdit.Text; }
		}

		public string PersonDates
		{
			get { return _datesEdit.Text; }
		}

		public Image PersonImage
		{
			// Null when no picture was chosen.
			get { return _picture.Image; }
		}

		private void OnPictureBtn(object sender, System.EventArgs e)
		{
			// The ?? keeps the current image when ChooseImage returns null, so an earlier picture
			// survives.
			_picture.Image = PictureControl.ChooseImage(this) ?? _picture.Image;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// InitializeComponent never assigns components, so it stays null here.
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
			this._datesLabel = new System.Windows.Forms.Label();
			this._datesEdit = new System.Windows.Forms.TextBox();
			this._picture = new System.Windows.Forms.PictureBox();
			this._pictureBtn = new System.Windows.Forms.Button();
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
			// _datesLabel
			// 
			this._datesLabel.Location = new System.Drawing.Point(8, 41);
			this._datesLabel.Name = "_datesLabel";
			this._datesLabel.Size = new System.Drawing.Size(100, 16);
			this._datesLabel.TabIndex = 2;
			this._datesLabel.Text = "Dates:";
			// 
			// _datesEdit
			// 
			this._datesEdit.Location = new System.Drawing.Point(112, 38);
			this._datesEdit.Name = "_datesEdit";
			this._datesEdit.Size = new System.Drawing.Size(200, 22);
			this._datesEdit.TabIndex = 3;
			// 
			// _picture
			// 
			this._picture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._picture.Location = new System.Drawing.Point(112, 68);
			this._picture.Name = "_picture";
			this._picture.Size = new System.Drawing.Size(80, 96);
			this._picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this._picture.TabIndex = 4;
			this._picture.TabStop = false;
			// 
			// _pictureBtn
			// 
			this._pictureBtn.Location = new System.Drawing.Point(200, 68);
			this._pictureBtn.Name = "_pictureBtn";
			this._pictureBtn.TabIndex = 5;
			this._pictureBtn.Text = "Picture...";
			this._pictureBtn.Click += new System.EventHandler(this.OnPictureBtn);
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(156, 180);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 6;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(237, 180);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 7;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddPersonForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(324, 211);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this._cancelBtn,
																						this._okBtn,
																						this._pictureBtn,
																						this._picture,
																						this._datesEdit,
																						this._datesLabel,
																						this._nameEdit,
																						this._nameLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddPersonForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add Person";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
