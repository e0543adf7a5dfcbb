using System.Drawing;

namespace oblavia
{
    /// <summary>
    /// Extensions to System.Drawing.Color
    /// </summary>
    public static class ColorExtensions
    {
        /// <summary>
        /// The maximum value for red, green, blue components
        /// </summary>
        private const int RgbMax = 255;

        /// <summary>
        /// Gets a Color instance that represents the negative of a color.
        /// </summary>
        /// <param name="color">A color.</param>
        /// <returns>Returns a Color instance that represents the negative of a color.</returns>
        public static Color Negative(this Color color)
        {
            // Alpha is not carried over, so the result is always opaque; for example (10, 20, 30)
            // gives (245, 235, 225).
            return Color.FromArgb(RgbMax - color.R, RgbMax - color.G, RgbMax - color.B);
        }
    }
}
