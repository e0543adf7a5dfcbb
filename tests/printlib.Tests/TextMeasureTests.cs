using System.Drawing;
using System.Drawing.Drawing2D;
using oblavia;
using Xunit;

namespace printlib.Tests
{
    /// <summary>Glyph measuring on Mono (FreeType), as the letter sizing of labels uses it.</summary>
    public class TextMeasureTests
    {
        /// <summary>The height in pixels at 96 dpi of the black box of 'M', drawn as a path.</summary>
        private static float PathHeightOfM(Font font)
        {
            using (var path = new GraphicsPath())
            {
                path.AddString("M", font.FontFamily, (int)font.Style, font.SizeInPoints * 96f / 72f, Point.Empty, StringFormat.GenericTypographic);
                return path.GetBounds().Height;
            }
        }

        [Fact]
        public void FontInInchesHasTheLetterHeightAskedFor()
        {
            using (var bmp = new Bitmap(10, 10))
            using (Graphics g = Graphics.FromImage(bmp))
            {
                Font font = FontSupport.GetFontInInches(g, new FontFamily("Arial"), FontStyle.Bold, 0.5);
                // The last size whose 'M' stays under half an inch (48 px) at 96 dpi.
                Assert.InRange(PathHeightOfM(font), 46f, 49f);
                GlyphMetrics m = MeasureText.MeasureCharacter(g, 'M', font, FontSupport.MeasureMethod);
                Assert.True(m.Ascent > m.Height && m.Descent < 0);

                // Vertical text is as wide as its widest glyph, in pixels like its height.
                SizeF vertical = MeasureText.MeasureVerticalText(g, "MI", font, MeasureTextMethod.VerticalMethod3);
                Assert.InRange(vertical.Width, m.Width - 1, m.Width + 1);
                Assert.InRange(vertical.Height, 2 * m.Height - 1, 3 * m.Height);
                // A letter above U+00FF is measured as itself: Z with a caron, not '}' (0x7D).
                Assert.Equal(MeasureText.MeasureCharacter(g, 'Z', font, FontSupport.MeasureMethod).Width, MeasureText.MeasureCharacter(g, '\u017D', font, FontSupport.MeasureMethod).Width);
            }
        }
    }
}
