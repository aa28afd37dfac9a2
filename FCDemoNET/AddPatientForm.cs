/*
 * A fixed dialog for a patient's name, date, address and picture. The Picture button asks
 * PictureControl.ChooseImage for an image and shows it zoomed in the picture box. After OK or
 * Cancel, the caller reads all four values back from the controls through the read-only
 * properties.
 */
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Asks for a patient's name, date, address and picture.
	/// </summary>
	public class AddPatientForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _nameLabel;
		private System.Windows.Forms.TextBox _nameEdit;
		private System.Windows.Forms.Label _dateLabel;
		private System.Windows.Forms.TextBox _dateEdit;
		private System.Windows.Forms.Label _addressLabel;
		private System.Windows.Forms.TextBox _addressEdit;
		private System.Windows.Forms.PictureBox _picture;
		private System.Windows.Forms.Button _pictureBtn;
		private System.Windows.Forms.Button _okBtn;
		private System.Windows.Forms.Button _cancelBtn;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public AddPatientForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		public string PatientName
		{
			get { return _nameEdit.Text; }
		}

		public string PatientDate
		{
			// Free text from a plain text box; nothing here checks or parses it as a date.
			get { return _dateEdit.Text; }
		}

		public string PatientAddress
		{
			get { return _addressEdit.Text; }
		}

		public Image PatientImage
		{
			// Null until an image is chosen, since the picture box starts empty.
			get { return _picture.Image; }
		}

		private void OnPictureBtn(object sender, System.EventArgs e)
		{
			// A null result from ChooseImage keeps the image already shown, so picking nothing
			// never clears an earlier choice.
			_picture.Image = PictureControl.ChooseImage(this) ?? _picture.Image;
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
			this._dateLabel = new System.Windows.Forms.Label();
			this._dateEdit = new System.Windows.Forms.TextBox();
			this._addressLabel = new System.Windows.Forms.Label();
			this._addressEdit = new System.Windows.Forms.TextBox();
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
			// _dateLabel
			// 
			this._dateLabel.Location = new System.Drawing.Point(8, 41);
			this._dateLabel.Name = "_dateLabel";
			this._dateLabel.Size = new System.Drawing.Size(100, 16);
			this._dateLabel.TabIndex = 2;
			this._dateLabel.Text = "Date:";
			// 
			// _dateEdit
			// 
			this._dateEdit.Location = new System.Drawing.Point(112, 38);
			this._dateEdit.Name = "_dateEdit";
			this._dateEdit.Size = new System.Drawing.Size(200, 22);
			this._dateEdit.TabIndex = 3;
			// 
			// _addressLabel
			// 
			this._addressLabel.Location = new System.Drawing.Point(8, 71);
			this._addressLabel.Name = "_addressLabel";
			this._addressLabel.Size = new System.Drawing.Size(100, 16);
			this._addressLabel.TabIndex = 4;
			this._addressLabel.Text = "Address:";
			// 
			// _addressEdit
			// 
			this._addressEdit.Location = new System.Drawing.Point(112, 68);
			this._addressEdit.Name = "_addressEdit";
			this._addressEdit.Size = new System.Drawing.Size(200, 40);
			this._addressEdit.TabIndex = 5;
			this._addressEdit.Multiline = true;
			// 
			// _picture
			// 
			this._picture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._picture.Location = new System.Drawing.Point(112, 116);
			this._picture.Name = "_picture";
			this._picture.Size = new System.Drawing.Size(80, 96);
			this._picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this._picture.TabIndex = 6;
			this._picture.TabStop = false;
			// 
			// _pictureBtn
			// 
			this._pictureBtn.Location = new System.Drawing.Point(200, 116);
			this._pictureBtn.Name = "_pictureBtn";
			this._pictureBtn.TabIndex = 7;
			this._pictureBtn.Text = "Picture...";
			this._pictureBtn.Click += new System.EventHandler(this.OnPictureBtn);
			// 
			// _okBtn
			// 
			this._okBtn.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okBtn.Location = new System.Drawing.Point(156, 228);
			this._okBtn.Name = "_okBtn";
			this._okBtn.TabIndex = 8;
			this._okBtn.Text = "OK";
			// 
			// _cancelBtn
			// 
			this._cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelBtn.Location = new System.Drawing.Point(237, 228);
			this._cancelBtn.Name = "_cancelBtn";
			this._cancelBtn.TabIndex = 9;
			this._cancelBtn.Text = "Cancel";
			// 
			// AddPatientForm
			// 
			this.AcceptButton = this._okBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.CancelButton = this._cancelBtn;
			this.ClientSize = new System.Drawing.Size(324, 259);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this._cancelBtn,
																						this._okBtn,
																						this._pictureBtn,
																						this._picture,
																						this._addressEdit,
																						this._addressLabel,
																						this._dateEdit,
																						this._dateLabel,
																						this._nameEdit,
																						this._nameLabel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddPatientForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add Patient";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
