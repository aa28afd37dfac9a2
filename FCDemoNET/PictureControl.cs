using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Where ImagePainter places an image in a rectangle. Left and Right together stretch the
	/// width, Top and Bottom the height; Fit keeps the proportions.
	/// </summary>
	[System.Flags]
	public enum ImageAlignment
	{
		Invalid = 0,
		Left = 1,
		Right = 2,
		Top = 4,
		Bottom = 8,
		Fit = 16,
		Tile = 32
	}

	/// <summary>
	/// A control that shows an image placed by ImagePainter, such as the pictures dragged onto
	/// the diagram.
	/// </summary>
	public class PictureControl : System.Windows.Forms.Control
	{
		private Image _image;
		private ImageAlignment _imageAlignment = ImageAlignment.Fit;

		public PictureControl()
		{
			SetStyle(ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
		}

		public Image Image
		{
			get { return _image; }
			set { _image = value; Invalidate(); }
		}

		public ImageAlignment ImageAlignment
		{
			get { return _imageAlignment; }
			set { _imageAlignment = value; Invalidate(); }
		}

		/// <summary>
		/// Lets the user pick an image file; null when the dialog is cancelled or the file is no
		/// image, which is told to the user.
		/// </summary>
		public static Image ChooseImage(IWin32Window owner)
		{
			OpenFileDialog dlg = new OpenFileDialog();
			dlg.Filter = "Image files|*.bmp;*.gif;*.jpg;*.jpeg;*.png|All files|*.*";
			if (dlg.ShowDialog(owner) != DialogResult.OK)
				return null;

			try
			{
				return Image.FromFile(dlg.FileName);
			}
			catch (System.Exception)
			{
				MessageBox.Show(owner, "Failed to load image.");
				return null;
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			ImagePainter.Draw(e.Graphics, _image, ClientRectangle, _imageAlignment);
		}
	}
}
