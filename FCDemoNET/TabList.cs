/*
 * Draws a horizontal strip of fixed-width tabs and tracks which one is selected. TabButton holds a
 * tab's text and image index and cannot be changed after construction. On paint, every tab is
 * outlined, the selected one is filled with the window brush, and an image is drawn when the index
 * fits the ImageList. A mouse press selects the tab under the cursor through SelectedIndex, which
 * repaints and raises SelectedIndexChanged only when the value changes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// One tab of a TabList: its text and the index of its image in the list's ImageList.
	/// </summary>
	public class TabButton
	{
		private string _text;
		private int _imageIndex;

		public TabButton(string text, int imageIndex)
		{
			_text = text;
			_imageIndex = imageIndex;
		}

		public string Text
		{
			get { return _text; }
		}

		public int ImageIndex
		{
			get { return _imageIndex; }
		}
	}

	/// <summary>
	/// A row of tabs drawn side by side; clicking a tab selects it and raises
	/// SelectedIndexChanged.
	/// </summary>
	public class TabList : System.Windows.Forms.Control
	{
		/// <summary>
		/// The list is exposed directly and adding to it does not invalidate the control, so
		/// callers repaint after changing it.
		/// </summary>
		private List<TabButton> _buttons = new List<TabButton>();
		private ImageList _imageList;
		/// <summary>
		/// -1 means no tab is selected, and no tab gets the highlight fill.
		/// </summary>
		private int _selectedIndex = -1;
		private Color _textColor = SystemColors.ControlText;

		public event EventHandler SelectedIndexChanged;

		public TabList()
		{
			SetStyle(ControlStyles.ResizeRedraw, true);
		}

		public List<TabButton> Buttons
		{
			get { return _buttons; }
		}

		public ImageList ImageList
		{
			get { return _imageList; }
			set { _imageList = value; Invalidate(); }
		}

		public Color TextColor
		{
			get { return _textColor; }
			set { _textColor = value; Invalidate(); }
		}

		public int SelectedIndex
		{
			get { return _selectedIndex; }
			// No range check is made, so an index with no tab gives no highlight but still raises
			// the event.
			set
			{
				if (_selectedIndex == value)
					return;
				_selectedIndex = value;
				Invalidate();
				if (SelectedIndexChanged != null)
					SelectedIndexChanged(this, EventArgs.Empty);
			}
		}

		private Rectangle GetTabRect(int index)
		{
			const int width = 110;
			// Tabs sit side by side from x=4. For example, index 2 starts at 4+2*110 = 224 and
			// ends at 334, with the height two pixels less than the control's.
			return new Rectangle(4 + index * width, 0, width, Height - 2);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			for (int i = 0; i < _buttons.Count; i++)
			{
				Rectangle rc = GetTabRect(i);
				if (i == _selectedIndex)
					e.Graphics.FillRectangle(SystemBrushes.Window, rc);
				e.Graphics.DrawRectangle(SystemPens.ControlDark, rc);

				int textLeft = rc.Left + 4;
				// An index past the image count skips the image, and the text then starts 4 pixels
				// inside the tab.
				if (_imageList != null && _buttons[i].ImageIndex < _imageList.Images.Count)
				{
					// The image is centered vertically. A 30-pixel tab with 16-pixel images puts
					// it at Top + 7.
					_imageList.Draw(e.Graphics, textLeft, rc.Top + (rc.Height - _imageList.ImageSize.Height) / 2, _buttons[i].ImageIndex);
					textLeft += _imageList.ImageSize.Width + 4;
				}
				Rectangle textRect = Rectangle.FromLTRB(textLeft, rc.Top, rc.Right, rc.Bottom);
				TextRenderer.DrawText(e.Graphics, _buttons[i].Text, Font, textRect,
					i == _selectedIndex ? _textColor : ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
			}
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			// Adjacent rectangles share no pixel, because Contains excludes the right edge, so at
			// most one tab matches. A press outside every tab keeps the current selection.
			for (int i = 0; i < _buttons.Count; i++)
				if (GetTabRect(i).Contains(e.Location))
					SelectedIndex = i;
		}
	}
}
