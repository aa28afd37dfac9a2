/*
 * Holds an image and a size, both fixed in the constructor and exposed read-only.
 */
using System.Drawing;

namespace FCDemoNET
{
	public class ImageDragData
	{
		private Image _image;
		private SizeF _size;

		public ImageDragData(Image image, SizeF size)
		{
			_image = image;
			_size = size;
		}

		public Image Image
		{
			get { return _image; }
		}

		public SizeF Size
		{
			get { return _size; }
		}
	}
}
