/*
 * Builds two shared ColorMatrix instances once in the static constructor and hands the same
 * objects to every caller through read-only properties.
 */
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;

namespace oblavia
{
    /// <summary>
    /// Defines the grayscale and negative color matrices
    /// </summary>
    public static class ColorMatrixCommon
    {
        private static ColorMatrix m_Grayscale;
        private static ColorMatrix m_Negative;

        static ColorMatrixCommon()
        {
            // Each output red, green and blue becomes half the sum of the three input channels;
            // for example (0.2, 0.4, 0.6) maps to 0.6 in all three. Alpha passes through.
            float[][] array = new float[][] {
                new float[] { 0.5f, 0.5f, 0.5f, 0f, 0f },
                new float[] { 0.5f, 0.5f, 0.5f, 0f, 0f },
                new float[] { 0.5f, 0.5f, 0.5f, 0f, 0f },
                new float[] { 0f, 0f, 0f, 1f, 0f, 0f },
                new float[] { 0f, 0f, 0f, 0f, 1f, 0f },
                new float[] { 0f, 0f, 0f, 0f, 0f, 1f }
            };

            m_Grayscale = new ColorMatrix(array);
            // Inverts each color channel: the diagonal multiplies by -1 and the last row adds 1,
            // so a red of 0.25 becomes 0.75. Alpha is unchanged.
            float[][] numArray2 = new float[][] { 
                new float[] { -1f, 0f, 0f, 0f, 0f }, new float[] { 0f, -1f, 0f, 0f, 0f }, new float[] { 0f, 0f, -1f, 0f, 0f }, new float[] { 0f, 0f, 0f, 1f, 0f }, new float[] { 1f, 1f, 1f, 0f, 1f }
             };

            m_Negative = new ColorMatrix(numArray2);
        }

        /// <summary>
        /// Gets the grayscale color matrix
        /// </summary>
        public static ColorMatrix Grayscale
        {
            get
            {
                return m_Grayscale;
            }
        }

        /// <summary>
        /// Gets the negative color matrix
        /// </summary>
        public static ColorMatrix Negative
        {
            get
            {
                return m_Negative;
            }
        }
    }
}
