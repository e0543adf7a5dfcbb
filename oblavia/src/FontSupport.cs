using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace oblavia
{
    public static class FontSupport
    {
        /// <summary>
        /// Gets a font with matching ascent height to one given inches
        /// </summary>
        /// <param name="gfx">The graphics to use to get sizes</param>
        /// <param name="fontToSize">The font to resize</param>
        /// <param name="inches">The inch height to resize to</param>
        /// <returns>A resized font to match the size given in inches</returns>
        public static Font GetFontInInches(Graphics gfx, Font fontToSize, double inches)
        {
            int verticalOffset = 0;
            return GetFontInInches(gfx, fontToSize, inches, ref verticalOffset);
        }

        /// <summary>
        /// Gets a font with matching ascent height to one given inches
        /// </summary>
        /// <param name="gfx">The graphics to use to get sizes</param>
        /// <param name="fontToSize">The font to resize</param>
        /// <param name="inches">The inch height to resize to</param>
        /// <param name="verticalOffset">The vertical offset to draw accurately</param>
        /// <returns>A resized font to match the size given in inches</returns>
        public static Font GetFontInInches(Graphics gfx, Font fontToSize, double inches, ref int verticalOffset)
        {
            // Five passes step by 100, 10, 1, 0.1 and 0.01 points starting from 0, so the final
            // size is resolved to 0.01 point.
            return RecurseFontInInches(gfx, fontToSize, (float)inches, 0.0f, 100.0f, 5, ref verticalOffset);
        }

        /// <summary>
        /// The choice is made once, when the type is initialized. It uses unmanaged measuring on
        /// Mono and managed measuring elsewhere.
        /// </summary>
        private static MeasureTextMethod s_MeasureMethod = MonoSupport.IsRunningOnMono ? MeasureTextMethod.Unmanaged : MeasureTextMethod.Managed;
        public static MeasureTextMethod MeasureMethod { get { return s_MeasureMethod; } }

        /// <summary>
        /// Recursive method that takes a height in inches and finds a matching font
        /// </summary>
        /// <param name="g">The graphics to use to measure</param>
        /// <param name="font">The font to resize</param>
        /// <param name="inches">The height in inches constraint</param>
        /// <param name="size">The starting size for our recursion</param>
        /// <param name="increment">The next size to increment by</param>
        /// <param name="maxStacks">How many times we need to try and recurse</param>
        /// <param name="verticalOffset">The vertical offset to draw accurately</param>
        /// <returns></returns>
        public static Font RecurseFontInInches(Graphics g, Font font, float inches, float size, float increment, int maxStacks, ref int verticalOffset)
        {
            // Each pass steps the size upward until the measured height of 'M' reaches the target.
            // The next pass then restarts from the last size below the target with a tenth of the
            // step.
            Font f = (Font)font.Clone();
            float fontsizeInches = 0f;
            Font previousFont = null;
            float previousSize = 0;
            GlyphMetrics sizes = GlyphMetrics.Empty;
            GlyphMetrics previousSizes = GlyphMetrics.Empty;

            do
            {
                // Dispose the use previous font because we aren't going to use it
                if (previousFont != null)
                { 
                    previousFont.Dispose(); 
                }
                
                // Update previous values
                previousFont = f;
                previousSize = size;
                previousSizes = sizes;

                // Set a new size
                size += increment;
                if (f.Size != size || f == null)
                {
                    f = new Font(f.FontFamily, size, f.Style, GraphicsUnit.Point);
                }

                // The 'M' height is treated as pixels at 96 per inch. For example, 48 px / 96
                // gives 0.5 in.
                sizes = MeasureText.MeasureCharacter(g, 'M', f, s_MeasureMethod);

                // Nothing to measure?
                if (sizes.Height == 0)
                {
                    // A zero height would stop the loop from ever reaching the target, so it
                    // throws instead.
                    throw new ArgumentException("The given font cannot be measured.");
                }

                // convert height to inches
                fontsizeInches = sizes.Height / 96f;
            } while (fontsizeInches < inches);

            if (maxStacks > 1)
            {
                // The recursion resumes from the last size that stayed below the target, not from
                // the size that overshot it.
                return RecurseFontInInches(g, previousFont, inches, previousSize, increment / 10f, maxStacks = maxStacks - 1, ref verticalOffset);
            }
            else
            {
                // On the last pass, the result is the overshooting font only when it hits the
                // target exactly. Otherwise it is the last font below the target.
                if (fontsizeInches == inches)
                {
                    // The offset is Ascent minus HorizontalBearingY, taken from the measurement of
                    // the size that is returned.
                    verticalOffset = sizes.Ascent - sizes.HorizontalBearingY;
                    return f;
                }
                else
                {
                    verticalOffset = previousSizes.Ascent - previousSizes.HorizontalBearingY;
                    return previousFont;
                }
            }
        }

        /// <summary>
        /// Gets a font with matching ascent height to one given inches
        /// </summary>
        /// <param name="gfx">The graphics to use to get sizes</param>
        /// <param name="fontFamily">The Font Family to use</param>
        /// <param name="fontStyle">The Font Style to use</param>
        /// <param name="inches">The inch height to resize to</param>
        /// <returns>A font to match the size given in inches</returns>
        public static Font GetFontInInches(Graphics gfx, FontFamily fontFamily, FontStyle fontStyle, double inches)
        {
            int verticalOffset = 0;
            return GetFontInInches(gfx, fontFamily, fontStyle, inches, ref verticalOffset);
        }

        /// <summary>
        /// Gets a font with matching ascent height to one given inches
        /// </summary>
        /// <param name="gfx">The graphics to use to get sizes</param>
        /// <param name="fontFamily">The Font Family to use</param>
        /// <param name="fontStyle">The Font Style to use</param>
        /// <param name="inches">The inch height to resize to</param>
        /// <param name="verticalOffset">The vertical offset to draw accurately</param>
        /// <returns>A font to match the size given in inches</returns>
        public static Font GetFontInInches(Graphics gfx, FontFamily fontFamily, FontStyle fontStyle, double inches, ref int verticalOffset)
        {
            // The starting size of 12 is only a template. The search replaces it, beginning from
            // 0.
            Font font = new Font(fontFamily, (float)12, fontStyle, GraphicsUnit.Point);
            return RecurseFontInInches(gfx, font, (float)inches, 0, 100, 5, ref verticalOffset);
        }

        /// <summary>
        /// Draws into a row to see if any non-white pixel display in the row
        /// </summary>
        /// <param name="bmp">The bitmap to read</param>
        /// <param name="row">The row to check</param>
        /// <returns>Whether is has a non white</returns>
        private static bool FindNonWhitePixelInRow(Bitmap bmp, int row)
        {
            Rectangle rectangleClip = new Rectangle(0, row, bmp.Width, 1);

            // Only the requested row is locked, so Scan0 points at that row's first pixel with 4
            // bytes per pixel.
            BitmapData bmpData = bmp.LockBits(rectangleClip, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            bool bWasWhiteInColumn = false;
            // The flag becomes true on the first pixel whose blue, green or red byte is not 255,
            // and the scan stops there. Alpha is ignored.
            for (int i = 0; i < bmp.Width - 1 && !bWasWhiteInColumn; i++)
            {
                byte pixval1 = Marshal.ReadByte(bmpData.Scan0, i * 4);
                byte pixval2 = Marshal.ReadByte(bmpData.Scan0, i * 4 + 1);
                byte pixval3 = Marshal.ReadByte(bmpData.Scan0, i * 4 + 2);
                if (pixval1 != 255 || pixval2 != 255 || pixval3 != 255)
                {
                    // we found a non-white pixel
                    bWasWhiteInColumn = true;
                }
            }

            bmp.UnlockBits(bmpData);
            return bWasWhiteInColumn;
        }

        /// <summary>
        /// Gets a font that is sized to fit the sizing rectangle
        /// </summary>
        /// <param name="g">The graphics to user for sizing</param>
        /// <param name="text">The text to resize for</param>
        /// <param name="font">The font to resize</param>
        /// <param name="rect">The rectangle to constrain size by</param>
        /// <returns>A resized font</returns>
        public static Font GetResizedFont(Graphics g, string text, Font font, Rectangle rect)
        {
            return GetResizedFont(g, text, font, rect, 10);
        }

        /// <summary>
        /// Gets a font that is sized to fit the sizing rectangle
        /// </summary>
        /// <param name="g">The graphics to user for sizing</param>
        /// <param name="text">The text to resize for</param>
        /// <param name="font">The font to resize</param>
        /// <param name="rect">The rectangle to constrain size by</param>
        /// <param name="padding">The padding within the rectangle to use</param>
        /// <returns>A resized font</returns>
        public static Font GetResizedFont(Graphics g, string text, Font font, Rectangle rect, int padding)
        {
            // Empty text returns null. Null text throws when Length is read.
            if (text.Length > 0)
            {
                Font currentFont = (Font)font.Clone();
                var format = new StringFormat(StringFormatFlags.MeasureTrailingSpaces);
                // Measuring against rect.Width wraps the text, so long text grows in height rather
                // than width.
                SizeF stringSize = g.MeasureString(text, currentFont, rect.Width, format);

                // The font grows in 0.5 steps while both dimensions are still under the rectangle
                // minus the padding.
                while (stringSize.Height < (rect.Height - padding) && stringSize.Width < (rect.Width - padding))
                {
                    currentFont = new Font(currentFont.FontFamily, currentFont.Size + 0.5f, currentFont.Style);
                    // must re-measure
                    stringSize = g.MeasureString(text, currentFont, rect.Width, format);
                }

                // If the font is larger than 6, then we try to resize fit the shrinking
                if (currentFont.Size > 6)
                {
                    // The font shrinks in 0.5 steps until both dimensions fit within the rectangle
                    // minus the padding.
                    while ((stringSize.Height > (rect.Height - padding) || stringSize.Width > (rect.Width - padding)) && currentFont.Size - 0.5f > 0)
                    {
                        currentFont = new Font(currentFont.FontFamily, currentFont.Size - 0.5f, currentFont.Style);
                        // must re-measure
                        stringSize = g.MeasureString(text, currentFont, rect.Width, format);
                    }
                }

                return currentFont;
            }

            //Return null as we couldn't resize
            return null;
        }

        /// <summary>
        /// Gets a font that is sized to fit the sizing rectangle
        /// </summary>
        /// <param name="g">The graphics to user for sizing</param>
        /// <param name="text">The text to resize for</param>
        /// <param name="font">The font to resize</param>
        /// <param name="rect">The rectangle to constrain size by</param>
        /// <returns>A resized font</returns>
        public static Font GetResizedFont(Graphics g, string text, Font font, RectangleF rect)
        {
            // The float rectangle is truncated to integers. For example, a width of 10.9 becomes
            // 10.
            return GetResizedFont(g, text, font, new Rectangle((int)rect.X, (int)rect.Y, (int)rect.Width, (int)rect.Height));
        }

        /// <summary>
        /// Converts a given Font to use Point as GraphicsUnit
        /// </summary>
        /// <param name="font">The font to convert</param>
        /// <returns></returns>
        public static Font ConvertFontToPointUnits(Font font)
        {
            return new Font(font.FontFamily, ConvertUnitToPoint(font.Unit, font.Size), font.Style, GraphicsUnit.Point);
        }

        /// <summary>
        /// Converts a value in *From units to point units
        /// </summary>
        /// <param name="unitFrom">The unit start conversion from</param>
        /// <param name="value">The size value to convert to point</param>
        /// <returns>The new size in point units</returns>
        public static float ConvertUnitToPoint(GraphicsUnit unitFrom, float value)
        {
            // Units not listed, Inch among them, keep 1 unit per inch, so value * 72 gives points.
            float result = 1.0f;

            switch (unitFrom)
            {
                case GraphicsUnit.World:
                    throw new ArgumentException("GraphicsUnit.World is not a valid argument to ConvertUnitToPoint");
                case GraphicsUnit.Display:
                case GraphicsUnit.Pixel:
                    // Pixels are assumed to be 96 per inch. For example, 12 px / 96 * 72 gives 9
                    // pt.
                    result = 96;
                    break;
                case GraphicsUnit.Point:
                    result = 72;
                    break;
                 case GraphicsUnit.Document:
                    result = 300;
                    break;
                case GraphicsUnit.Millimeter:
                    result = 25.4f;
                    break;
            }

            // Each divisor is units per inch. For example, 25.4 mm / 25.4 * 72 gives 72 pt.
            return (value / result) * 72f;
        }
    }
}
