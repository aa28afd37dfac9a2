using System.Drawing;
using System.Windows.Forms;

using MindFusion.Diagramming;

namespace FCDemoNET
{
	/// <summary>
	/// A record card hosted in the photo album sample: its photo, a button that adds the photo
	/// to the album as a new page, and one that shows or hides the album's node.
	/// </summary>
	public class PhotoAlbumRecord : System.Windows.Forms.UserControl
	{
		private System.Windows.Forms.PictureBox _picture;
		private System.Windows.Forms.Button _addPageBtn;
		private System.Windows.Forms.Button _albumBtn;

		private MindFusion.Controls.PhotoAlbum _photoAlbum;
		private ControlNode _host;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public PhotoAlbumRecord()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// The record's photo; clicking the picture lets the user choose another.
		/// </summary>
		public Image Image
		{
			get { return _picture.Image; }
			set { _picture.Image = value; }
		}

		public MindFusion.Controls.PhotoAlbum PhotoAlbum
		{
			get { return _photoAlbum; }
			set { _photoAlbum = value; }
		}

		/// <summary>
		/// The node that hosts the album.
		/// </summary>
		public ControlNode Host
		{
			get { return _host; }
			set { _host = value; }
		}

		private void OnPictureClick(object sender, System.EventArgs e)
		{
			Image = PictureControl.ChooseImage(this) ?? Image;
		}

		private void OnAddPageBtn(object sender, System.EventArgs e)
		{
			if (_photoAlbum == null || Image == null)
				return;

			MindFusion.Controls.PhotoAlbum.Page page = new MindFusion.Controls.PhotoAlbum.Page();
			page.Image = Image;
			page.Text = "Page " + (_photoAlbum.Pages.Count + 1);
			_photoAlbum.Pages.Add(page);
			_photoAlbum.CurrentPage = _photoAlbum.Pages.Count - 1;
		}

		private void OnAlbumBtn(object sender, System.EventArgs e)
		{
			if (_host != null)
				_host.Visible = !_host.Visible;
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

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._picture = new System.Windows.Forms.PictureBox();
			this._addPageBtn = new System.Windows.Forms.Button();
			this._albumBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _picture
			// 
			this._picture.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._picture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._picture.Location = new System.Drawing.Point(4, 4);
			this._picture.Name = "_picture";
			this._picture.Size = new System.Drawing.Size(112, 120);
			this._picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this._picture.TabIndex = 0;
			this._picture.TabStop = false;
			this._picture.Click += new System.EventHandler(this.OnPictureClick);
			// 
			// _addPageBtn
			// 
			this._addPageBtn.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this._addPageBtn.Location = new System.Drawing.Point(4, 128);
			this._addPageBtn.Name = "_addPageBtn";
			this._addPageBtn.Size = new System.Drawing.Size(54, 23);
			this._addPageBtn.TabIndex = 1;
			this._addPageBtn.Text = "Add";
			this._addPageBtn.Click += new System.EventHandler(this.OnAddPageBtn);
			// 
			// _albumBtn
			// 
			this._albumBtn.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this._albumBtn.Location = new System.Drawing.Point(62, 128);
			this._albumBtn.Name = "_albumBtn";
			this._albumBtn.Size = new System.Drawing.Size(54, 23);
			this._albumBtn.TabIndex = 2;
			this._albumBtn.Text = "Album";
			this._albumBtn.Click += new System.EventHandler(this.OnAlbumBtn);
			// 
			// PhotoAlbumRecord
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this._albumBtn,
																		  this._addPageBtn,
																		  this._picture});
			this.Name = "PhotoAlbumRecord";
			this.Size = new System.Drawing.Size(120, 155);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
