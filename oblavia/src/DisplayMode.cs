namespace oblavia
{
    /// <summary>
    /// The mode a label module shows its record in. The shell asks for Normal, Edit and New; the
    /// forms and modules name the same three modes in their own words, so each of those names is
    /// an alias of one of the three. The view mode is 0, the value a form's mode field starts with.
    /// </summary>
    public enum DisplayMode
    {
        Normal,
        Edit,
        New,

        // View: the record is shown read-only.
        Display = Normal,
        View = Normal,
        DISPLAY = Normal,
        READ = Normal,
        NONE = Normal,
        Print = Normal,
        viewDrawing = Normal,
        DisplayMode = Normal,

        // The record is edited in place.
        EditMode = Edit,
        EDIT = Edit,
        NFPA = Edit,

        // A blank record is being made.
        NewMode = New,
        Creation = New,
        PRINT0PAPER = New,
        Advanced = New
    }
}
