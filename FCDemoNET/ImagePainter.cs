/*
 * Draws an image into a rectangle with optional aspect-preserving fit, edge alignment, stretching,
 * centering or tiling, at an alpha level from 0 to 255. All four public overloads funnel into one
 * private Draw, and the integer-rectangle ones also ask it to round centered offsets to whole
 * pixels. Alpha is applied through an ImageAttributes color matrix that is created for each call
 * and disposed after drawing.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace FCDemoNET
{
	internal sealed class ImagePainter
	{
		private ImagePainter()
		{
		}

		public static void Draw(Graphics g, Image image, Rectangle rect, ImageAlignment align)
		{
			ImagePainter.Draw(g, image, rect, align, ImagePainter.TransparencyOpaque);
		}

		public static void Draw(Graphics g, Image image, RectangleF rect, ImageAlignment align)
		{
			ImagePainter.Draw(g, image, rect, align, ImagePainter.TransparencyOpaque);
		}

		public static void Draw(Graphics g, Image image, Rectangle rect, ImageAlignment align, int transparency)
		{
			// Converting to RectangleF lets both rectangle kinds share one layout path, and true
			// requests whole-pixel centering.
			RectangleF rect_f = Rectangle.FromLTRB(rect.Left, rect.Top, rect.Right, rect.Bottom);
			ImagePainter.Draw(g, image, rect_f, align, transparency, true);
		}

		public static void Draw(Graphics g, Image image, RectangleF rect, ImageAlignment align, int transparency)
		{
			ImagePainter.Draw(g, image, rect, align, transparency, false);
		}

		private static void Draw(Graphics g, Image image, RectangleF rect, ImageAlignment align, int transparency, bool wholeNumbers)
		{
			if (rect.Width == 0 || rect.Height == 0)
				return;

			if (image == null || g == null || align == ImageAlignment.Invalid)
				return;

			if (transparency < 0)
			{
				transparency = 0;
			}

			if (transparency > 255)
			{
				transparency = 255;
			}

			// A fully transparent image is skipped rather than drawn invisibly.
			if (transparency == 0)
			{
				return;
			}

			ColorMatrix cm = new ColorMatrix();
			// Only the alpha channel is scaled, so 128 gives about 0.5 opacity.
			cm.Matrix33 = transparency / 255.0f;

			ImageAttributes ia = new ImageAttributes();
			ia.SetColorMatrix(cm);

			float x = 0, y = 0, width = 0, height = 0;
			float orig_width = 0, orig_height = 0;

			orig_width = image.Width;
			orig_height = image.Height;

			width = orig_width;
			height = orig_height;


			if (orig_width == 0 || orig_height == 0)
			{
				return;
			}

			// Fit resizes to the largest size that keeps the image's aspect ratio inside rect. For
			// example, a 50x50 image in a 200x100 rect gives rect_ar 2 > img_ar 1, so it becomes
			// 100x100, and centering later sets x to 50.
			if ((align & ImageAlignment.Fit) > 0)
			{
				float rect_ar = rect.Width / rect.Height;
				float img_ar = orig_width / orig_height;

				if (rect_ar == 0 || img_ar == 0)
				{
					return;
				}

				if (rect_ar > img_ar)
				{	
					width = img_ar * rect.Height;
					height = rect.Height;
					y = 0;
				}
				else
				{
					width = rect.Width;
					height = rect.Width / img_ar;
					x = 0;
				}
			}

			// Left with Right stretches to full width, while Right alone pins the right edge. With
			// neither flag, x is left to the centering step below.
			if ((align & ImageAlignment.Left) > 0)
			{
				x = 0;
				if ((align & ImageAlignment.Right) > 0)
				{
					width = rect.Width;
				}
			}
			else
			{
				if ((align & ImageAlignment.Right) > 0)
				{
					x = rect.Width - width;
				}
			}

			
			// Vertical centering runs before the Top/Bottom branch, which overrides y whenever
			// either flag is set.
			if ((align & ImageAlignment.Top) == 0 && (align & ImageAlignment.Bottom) == 0)
			{
				y = (rect.Height - height) / 2;
				if (wholeNumbers)
				{
					y = (float)Math.Round(y);
				}
			}
			
			if ((align & ImageAlignment.Top) > 0)
			{
				y = 0;
				if ((align & ImageAlignment.Bottom) > 0)
				{
					height = rect.Height;
				}
			}
			else
			{
				if ((align & ImageAlignment.Bottom) > 0)
				{
					y = rect.Height - height;
				}
			}


			if ((align & ImageAlignment.Left) == 0 && (align & ImageAlignment.Right) == 0)
			{
				x = (rect.Width - width) / 2;
				if (wholeNumbers)
				{
					x = (float)Math.Round(x);
				}
			}
			
			// Offsets are relative to rect. The start is stepped back by whole tiles until it is
			// at or before rect's top-left corner, so the grid also covers the left and top edges.
			if ((align & ImageAlignment.Tile) > 0)
			{
				float curr_x = rect.X + x;
				float curr_y = rect.Y + y;

				while (curr_x > rect.X)
				{
					curr_x -= width;
				}

				while (curr_y > rect.Y)
				{
					curr_y -= height;
				}

				for (float i = curr_x; i < rect.Right; i += width)
					for (float j = curr_y; j < rect.Bottom; j += height)
					{
						// Positions are truncated to int, and tiles crossing the right or bottom
						// edge are drawn whole because this method sets no clip.
						g.DrawImage(image, new Rectangle((int)i, (int)j, (int)width, (int)height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, ia);
					}

				ia.Dispose();
				return;
			}
			
			g.DrawImage(image, new Rectangle((int)(rect.X + x), (int)(rect.Y + y), (int)width, (int)height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, ia);
			ia.Dispose();
		}

		/// <summary>
		/// Opaque is the alpha used by the overloads that take no transparency argument.
		/// </summary>
		public static int TransparencyInvisible = 0;
		public static int TransparencyOpaque = 255;
	}
}
