using System;

namespace oblavia
{
    /// <summary>
    /// How MeasureText measures glyphs: with .NET/Mono string measuring, with GDI glyph metrics
    /// (Windows) or with FreeType through cairo (Mono). The other names say which of them a caller
    /// picks: Managed and VerticalMethod2 are the Windows one, Unmanaged and VerticalMethod3 the
    /// Mono one.
    /// </summary>
    [Flags]
    public enum MeasureTextMethod
    {
        NetMono = 1,
        GDI = 2,
        FreeType = 4,
        Managed = GDI,
        Unmanaged = FreeType,
        VerticalMethod2 = GDI,
        VerticalMethod3 = FreeType
    }
}
