// Stand-in for the maker's photo album control, which is not to be had: pages of an image and a
// caption, each turned by its angle, the current one drawn; a click turns to the next page.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Controls
{
	public class PhotoAlbum : Control
	{
		public class Page
		{
			public Image Image { get; set; }
			public string Text { get; set; } = "";
			public float Angle { get; set; }
		}

		private readonly List<Page> pages = new List<Page>();
		private int currentPage;

		public PhotoAlbum()
		{
			SetStyle(ControlStyles.ResizeRedraw, true);
		}

		public List<Page> Pages
		{
			get { return pages; }
		}

		public int CurrentPage
		{
			get { return currentPage; }
			set { currentPage = value; Invalidate(); }
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (currentPage < 0 || currentPage >= pages.Count)
				return;

			Page page = pages[currentPage];
			Rectangle rc = ClientRectangle;
			rc.Inflate(-8, -8);
			Rectangle caption = new Rectangle(rc.Left, rc.Bottom - Font.Height, rc.Width, Font.Height);
			rc.Height -= caption.Height + 4;
			if (page.Image != null && rc.Width > 0 && rc.Height > 0)
			{
				float scale = System.Math.Min((float)rc.Width / page.Image.Width, (float)rc.Height / page.Image.Height);
				SizeF size = new SizeF(page.Image.Width * scale, page.Image.Height * scale);
				e.Graphics.TranslateTransform(rc.Left + rc.Width / 2f, rc.Top + rc.Height / 2f);
				e.Graphics.RotateTransform(page.Angle);
				e.Graphics.DrawImage(page.Image, -size.Width / 2, -size.Height / 2, size.Width, size.Height);
				e.Graphics.ResetTransform();
			}
			TextRenderer.DrawText(e.Graphics, page.Text, Font, caption, ForeColor);
		}

		protected override void OnClick(System.EventArgs e)
		{
			base.OnClick(e);
			if (pages.Count > 0)
				CurrentPage = (currentPage + 1) % pages.Count;
		}
	}
}
