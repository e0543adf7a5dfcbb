/*
 * Checks the SvgImage drawing overloads of Graphics by drawing onto a white 40 by 40 bitmap and
 * reading single pixels back once each Graphics is disposed. The checked pixels lie away from
 * region edges, so antialiasing does not affect them.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.Text;
using oblavia;
using Xunit;

namespace printlib.Tests
{
    /// <summary>Graphics.DrawImage for SvgImage as the forms and modules draw symbols and arrows.</summary>
    public class SvgDrawingTests
    {
        /// <summary>
        /// These are built from components so they match the #FF0000 and #0000FF fills.
        /// </summary>
        private static readonly Color Red = Color.FromArgb(255, 0, 0);
        private static readonly Color Blue = Color.FromArgb(0, 0, 255);

        /// <summary>A 10 x 10 document: left half red, right half blue.</summary>
        private static SvgImage RedBlueSvg()
        {
            return new SvgImage(Encoding.UTF8.GetBytes(
                "<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"10\" height=\"10\">" +
                "<rect x=\"0\" y=\"0\" width=\"5\" height=\"10\" fill=\"#FF0000\"/>" +
                "<rect x=\"5\" y=\"0\" width=\"5\" height=\"10\" fill=\"#0000FF\"/></svg>"));
        }

        /// <summary>
        /// A new Bitmap starts transparent, so it is cleared to give a known white background.
        /// </summary>
        private static Bitmap WhiteBitmap()
        {
            var bmp = new Bitmap(40, 40);
            using (Graphics g = Graphics.FromImage(bmp))
                g.Clear(Color.White);
            return bmp;
        }

        /// <summary>
        /// ToArgb values are compared because Color equality also compares names, so a named
        /// Color.White would not equal the unnamed colour GetPixel returns.
        /// </summary>
        private static void AssertColor(Color expected, Color actual)
        {
            Assert.Equal(expected.ToArgb(), actual.ToArgb());
        }

        [Fact]
        public void VectorImageIsScaledIntoTheRectangle()
        {
            using (Bitmap bmp = WhiteBitmap())
            {
                using (Graphics g = Graphics.FromImage(bmp))
                    g.DrawImage(RedBlueSvg(), 20, 0, 20, 20);
                // The 10 unit document is scaled twice over into x 20 to 40, so red covers x 20 to
                // 30 and blue 30 to 40. Pixel (10,10) lies left of the rectangle and (30,30) below
                // it, so both stay white.
                AssertColor(Red, bmp.GetPixel(24, 10));
                AssertColor(Blue, bmp.GetPixel(35, 10));
                AssertColor(Color.White, bmp.GetPixel(10, 10));
                AssertColor(Color.White, bmp.GetPixel(30, 30));
            }
        }

        /// <summary>
        /// The colour map recolours this drawing only, as the pipe markers map the arrows' white
        /// and black to the marker's colours; the image keeps its own colours.
        /// </summary>
        [Fact]
        public void ColorMapAppliesToOneDrawing()
        {
            SvgImage svg = new SvgImage(Encoding.UTF8.GetBytes(
                "<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"10\" height=\"10\">" +
                "<rect x=\"0\" y=\"0\" width=\"5\" height=\"10\" fill=\"black\"/>" +
                "<rect x=\"5\" y=\"0\" width=\"5\" height=\"10\" fill=\"white\"/></svg>"));
            var map = new[] { new ColorMap { OldColor = Color.White, NewColor = Color.Yellow }, new ColorMap { OldColor = Color.Black, NewColor = Blue } };
            using (Bitmap bmp = WhiteBitmap())
            {
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    // The red background tells the unmapped white of the second drawing apart from
                    // the canvas.
                    g.Clear(Red);
                    g.DrawImage(svg, new RectangleF(0, 0, 20, 20), map);
                    g.DrawImage(svg, new RectangleF(20, 20, 20, 20));
                }
                // With the map, black became Blue in x 0 to 10 and white became Yellow in x 10 to
                // 20. The drawing at 20,20 keeps black and white.
                AssertColor(Blue, bmp.GetPixel(5, 10));
                AssertColor(Color.Yellow, bmp.GetPixel(15, 10));
                AssertColor(Color.Black, bmp.GetPixel(25, 30));
                AssertColor(Color.White, bmp.GetPixel(35, 30));
            }

            using (var source = new Bitmap(4, 4))
            using (Bitmap bmp = WhiteBitmap())
            {
                using (Graphics g = Graphics.FromImage(source))
                    g.Clear(Color.Black);
                // The Bitmap converts by assignment, so the same map is also tested on a raster
                // source.
                SvgImage raster = source;
                using (Graphics g = Graphics.FromImage(bmp))
                    g.DrawImage(raster, new RectangleF(0, 0, 40, 40), map);
                AssertColor(Blue, bmp.GetPixel(20, 20));
            }
        }

        /// <summary>Three points place the image as Graphics.DrawImage takes them: here mirrored.</summary>
        [Fact]
        public void PointsPlaceTheImage()
        {
            using (Bitmap bmp = WhiteBitmap())
            {
                using (Graphics g = Graphics.FromImage(bmp))
                    g.DrawImage(RedBlueSvg(), new[] { new PointF(40, 0), new PointF(0, 0), new PointF(40, 40) });
                AssertColor(Blue, bmp.GetPixel(8, 20));
                AssertColor(Red, bmp.GetPixel(32, 20));
            }
        }
    }
}
