/*
 * Holds one glyph's integer size, bearings, ascent and descent; Empty is the default value with
 * every field zero.
 */
namespace oblavia
{
    public struct GlyphMetrics
    {
        public static readonly GlyphMetrics Empty = new GlyphMetrics();

        public int Width { get; set; }

        public int Height { get; set; }

        public int HorizontalBearingY { get; set; }

        public int HorizontalBearingX { get; set; }

        public int Ascent { get; set; }

        public int Descent { get; set; }
    }
}
