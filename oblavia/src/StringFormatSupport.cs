/*
 * Builds GDI+ StringFormat objects that reproduce a WinForms Label's TextAlign, so text drawn by
 * hand lines up the way the label would draw it. FromLabel starts from the generic typographic
 * format, clears LineLimit, then passes the result to CopyLabelAlignment, which can also be
 * applied to a format the caller already holds. Alignment takes the horizontal half of the
 * ContentAlignment and LineAlignment takes the vertical half.
 */
using System.Drawing;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// Class providing utilities for StringFormat class
    /// </summary>
    internal static class StringFormatSupport
    {
        /// <summary>
        /// Builds a StringFormat object based on the TextAlign
        /// </summary>
        /// <param name="label"></param>
        /// <returns></returns>
        public static StringFormat FromLabel(Label label)
        {
            // The copy constructor leaves the shared GenericTypographic instance untouched; the
            // new StringFormat belongs to the caller, who should dispose it.
            StringFormat sf = new StringFormat(StringFormat.GenericTypographic);      
            // With LineLimit cleared, a last line that only partly fits inside the layout
            // rectangle is still drawn.
            sf.FormatFlags &= ~StringFormatFlags.LineLimit;             // disable lineLimit
                                                                        // seems to only affect position
            CopyLabelAlignment(sf, label);
            // The result carries typographic spacing plus the label's two alignment values.
            return sf;
        }

        /// <summary>
        /// Copies the label alignment from the label.
        /// </summary>
        /// <param name="rFormat">The format.</param>
        /// <param name="label">The label.</param>
        public static void CopyLabelAlignment(StringFormat rFormat, Label label)
        {
            // Near, Center and Far stand for left, centre and right horizontally, and for top,
            // middle and bottom vertically; BottomRight, for example, gives Far and Far. A value
            // matching none of these cases leaves rFormat as it was.
            switch (label.TextAlign)
            {
                // The three Bottom cases set LineAlignment to Far, which puts the text against the
                // lower edge.
                case ContentAlignment.BottomCenter:
                    rFormat.Alignment = StringAlignment.Center;
                    rFormat.LineAlignment = StringAlignment.Far;
                    break;
                case ContentAlignment.BottomLeft:
                    rFormat.Alignment = StringAlignment.Near;
                    rFormat.LineAlignment = StringAlignment.Far;
                    break;
                case ContentAlignment.BottomRight:
                    rFormat.Alignment = StringAlignment.Far;
                    rFormat.LineAlignment = StringAlignment.Far;
                    break;
                // The Middle cases centre the text vertically.
                case ContentAlignment.MiddleCenter:
                    rFormat.Alignment = StringAlignment.Center;
                    rFormat.LineAlignment = StringAlignment.Center;
                    break;
                case ContentAlignment.MiddleLeft:
                    rFormat.Alignment = StringAlignment.Near;
                    rFormat.LineAlignment = StringAlignment.Center;
                    break;
                case ContentAlignment.MiddleRight:
                    rFormat.Alignment = StringAlignment.Far;
                    rFormat.LineAlignment = StringAlignment.Center;
                    break;
                // The Top cases set LineAlignment to Near.
                case ContentAlignment.TopCenter:
                    rFormat.Alignment = StringAlignment.Center;
                    rFormat.LineAlignment = StringAlignment.Near;
                    break;
                case ContentAlignment.TopLeft:
                    rFormat.Alignment = StringAlignment.Near;
                    rFormat.LineAlignment = StringAlignment.Near;
                    break;
                case ContentAlignment.TopRight:
                    rFormat.Alignment = StringAlignment.Far;
                    rFormat.LineAlignment = StringAlignment.Near;
                    break;
            }
        }
    }
}
