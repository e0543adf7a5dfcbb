using System.Drawing;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// A PictureBox that shows an SvgImage, drawn into its client area inside the padding:
    /// stretched, or for SizeMode Zoom scaled with its proportions kept and centred.
    /// </summary>
    public class PictureBoxEx : PictureBox
    {
        private SvgImage m_Image;

        public new SvgImage Image
        {
            get { return m_Image; }
            set
            {
                m_Image = value;
                Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
            if (m_Image == null)
                return;
            Rectangle area = new Rectangle(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical);
            RectangleF dest = area;
            if (SizeMode == PictureBoxSizeMode.Zoom && m_Image.Width > 0 && m_Image.Height > 0)
            {
                float scale = System.Math.Min((float)area.Width / m_Image.Width, (float)area.Height / m_Image.Height);
                SizeF size = new SizeF(m_Image.Width * scale, m_Image.Height * scale);
                dest = new RectangleF(area.X + (area.Width - size.Width) / 2, area.Y + (area.Height - size.Height) / 2, size.Width, size.Height);
            }
            pe.Graphics.DrawImage(m_Image, dest);
        }
    }
}
