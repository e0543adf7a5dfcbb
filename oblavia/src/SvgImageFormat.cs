namespace oblavia
{
    /// <summary>
    /// The format an SvgImage holds or is saved in: Svg for a vector document, else the GDI+
    /// format of its raster image.
    /// </summary>
    public enum SvgImageFormat
    {
        Svg,
        Bmp,
        Emf,
        Exif,
        Gif,
        Icon,
        Jpeg,
        MemoryBmp,
        Png,
        Tiff,
        Wmf
    }
}
