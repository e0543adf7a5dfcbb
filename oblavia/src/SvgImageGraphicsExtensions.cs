using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace oblavia
{
    /// <summary>
    /// Graphics.DrawImage for an SvgImage. A vector image is drawn as vectors, scaled into the
    /// destination, so it stays sharp on a printer; a raster image is drawn as GDI+ draws it.
    /// A colour map replaces each OldColor with its NewColor while the image is drawn.
    /// </summary>
    public static class SvgImageGraphicsExtensions
    {
        public static void DrawImage(this Graphics g, SvgImage image, float x, float y, float width, float height)
        {
            DrawImage(g, image, new RectangleF(x, y, width, height), null);
        }

        public static void DrawImage(this Graphics g, SvgImage image, RectangleF rect)
        {
            DrawImage(g, image, rect, null);
        }

        public static void DrawImage(this Graphics g, SvgImage image, RectangleF rect, ColorMap[] remap)
        {
            // Upper-left, upper-right and lower-left corners, as Graphics.DrawImage takes them.
            DrawImage(g, image, new PointF[] { rect.Location, new PointF(rect.Right, rect.Top), new PointF(rect.Left, rect.Bottom) }, remap);
        }

        /// <summary>
        /// Draws the image into the parallelogram of the three points: upper-left, upper-right and
        /// lower-left corner.
        /// </summary>
        public static void DrawImage(this Graphics g, SvgImage image, PointF[] destPoints)
        {
            DrawImage(g, image, destPoints, null);
        }

        private static void DrawImage(Graphics g, SvgImage image, PointF[] destPoints, ColorMap[] remap)
        {
            if (image == null)
                return;
            if (image.m_Svg != null)
            {
                SizeF size = image.m_Svg.GetDimensions();
                GraphicsState state = g.Save();
                // The transform is set whole: under Mono, MultiplyTransform moves a clip already
                // set (a die on a sheet) to the wrong place, and the image is clipped away.
                using (Matrix toDest = new Matrix(new RectangleF(PointF.Empty, size), destPoints))
                using (Matrix transform = g.Transform)
                {
                    transform.Multiply(toDest);
                    g.Transform = transform;
                }
                GraphicsExtensions.SwitchColor(image.m_Svg, remap);
                try
                {
                    image.m_Svg.Draw(g);
                }
                finally
                {
                    GraphicsExtensions.UnswitchColor(image.m_Svg, remap);
                    g.Restore(state);
                }
            }
            else if (image.CachedImage != null)
            {
                Image raster = image.CachedImage;
                using (ImageAttributes attributes = new ImageAttributes())
                {
                    if (remap != null)
                        attributes.SetRemapTable(remap);
                    g.DrawImage(raster, destPoints, new RectangleF(0, 0, raster.Width, raster.Height), GraphicsUnit.Pixel, attributes);
                }
            }
        }
    }
}
