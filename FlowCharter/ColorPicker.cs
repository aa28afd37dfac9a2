using System.Windows.Forms;
using System.Drawing;

namespace FlowCharter
{
    /// <summary>
    /// Custom colorpicker button.
    /// </summary>
    public class ColorPicker
      : Button
    {
        private Color _color;

        public ColorPicker()
        {
        }

        /// <summary>
        /// Gets or sets the picked color.
        /// </summary>
        /// <value>Specifies the color the colorpicker returns.</value>
        public Color Color
        {
          get
          {
            return _color;
          }
          set
          {
            _color = value;
            // Repaint so the face shows the new colour.
            this.Invalidate();
          }
        }

        /// <summary>
        /// Overriden method that draws the colored face of the button.
        /// </summary>
        /// <param name="e">Provides data for the paint event.</param>
        protected override void OnPaint(PaintEventArgs e)
        {
          base.OnPaint(e);

          SolidBrush brush;
          Pen pen;
          Rectangle r = this.Bounds;

          // Bounds is in parent coordinates, so move it to the origin to draw in the button's own
          // space.
          r.Offset(-r.Left, -r.Top);
          brush = new SolidBrush(Color);
          pen = new Pen(Color.Black, 0);

          // DrawRectangle covers one extra pixel right and below, so shrink by one to keep the
          // outline visible.
          r.Width -= 1;
          r.Height -= 1;
          e.Graphics.FillRectangle(brush, r);
          e.Graphics.DrawRectangle(pen, r);

          pen.Dispose();
          brush.Dispose();
        }

    }
}
