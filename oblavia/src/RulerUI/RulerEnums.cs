namespace RulerUI
{
    /// <summary>Which edge the ruler runs along.</summary>
    public enum RulerOrientation
    {
        Horizontal,
        Vertical
    }

    /// <summary>How the ruler marks the mouse position: a line across it or a small pointer.</summary>
    public enum RulerCursor
    {
        Line,
        Pointer
    }

    /// <summary>The window messages the ruler filters.</summary>
    internal enum WinMessageEvents
    {
        WM_MOUSEMOVE = 0x200
    }
}
