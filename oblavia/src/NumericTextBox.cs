using System;
using System.Windows.Forms;
using System.Globalization;
using System.Media;

namespace oblavia
{
    /// <summary>
    /// NumericTextBox is a text box class that only allows numeric values to be
    /// entered. It can also be configured to allow a leading negative sign and
    /// a decimal separator.
    /// </summary>
    /// <remarks>
    /// * This box does not differentiate between "pastes" and simple input into the box. It only 
    /// watches for key presses, and filters illegal chars as they are keyed.
    /// </remarks>
    public class NumericTextBox : TextBox
    {
        #region Properties
        /// <summary>
        /// Returns or sets a value indicating whether the negative sign can be entered as part of a number.
        /// </summary>
        public bool AllowNegative { get; set; }

        /// <summary>
        /// Returns or sets a value indicating whether the decimal separator can be entered as part of a number.
        /// </summary>
        public bool AllowDecimal { get; set; }
        #endregion Properties


        #region Methods

        /// <summary>
        /// Check for '-' and digits, paste &amp; control keys or anything else allowed.
        /// The '-' is only accepted at the front of the text, and only once.
        /// </summary>
        /// <param name="e">KeyPressEventArgs object with keypress event info</param>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            // The base call runs first, so KeyPress subscribers see every key before it is
            // filtered.
            base.OnKeyPress(e);

            NumberFormatInfo nfi = CultureInfo.CurrentCulture.NumberFormat;

            // Whether the Text contains a negative sign or not is not enough.
            // The user could place their cursor in front of the negative sign
            // and enter a positive digit. Therefore we will try to make sure
            // that they aren't overwriting the sign with their new input.
            bool hasNegSignText = this.Text.Contains(nfi.NegativeSign);
            bool hasNegSignSelText = this.SelectedText.Contains(nfi.NegativeSign);

            bool hasDecimalSeparatorText = this.Text.Contains(nfi.NumberDecimalSeparator);
            bool hasDecimalSeparatorSelText = this.SelectedText.Contains(nfi.NumberDecimalSeparator);

            string keyPressed = e.KeyChar.ToString();

            // A digit is refused only at position 0 in front of an unselected minus sign. For
            // example, with "-5" and the caret at 0, typing 3 is refused unless the '-' is
            // selected. char.IsDigit also accepts non-ASCII decimal digits.
            if (char.IsDigit(keyPressed, 0)
                && (this.SelectionStart != 0 || !hasNegSignText || hasNegSignSelText))
            {
                return;
            }

            // The minus sign is accepted only at position 0, and only if there is none yet or the
            // existing one is selected and will be replaced.
            if (keyPressed.Equals(nfi.NegativeSign)
                    && AllowNegative
                    && this.SelectionStart == 0
                    && (!hasNegSignText || hasNegSignSelText))
            {
                return;
            }

            // The decimal separator is accepted once, unless the existing one is selected, and
            // never at position 0 in front of an unselected minus sign.
            if (keyPressed.Equals(nfi.NumberDecimalSeparator) && this.AllowDecimal
                && ((!hasNegSignText || this.SelectionStart > 0 || hasNegSignSelText) && (!hasDecimalSeparatorText || hasDecimalSeparatorSelText)))
            {
                return;
            }

            // Allow the cut, copy, paste, select-all and undo key combinations while Control is held.
            if (e.KeyChar == 0x18         // Ctrl-X
                || e.KeyChar == 0x03      // Ctrl-C
                || e.KeyChar == 0x16      // Ctrl-V
                || e.KeyChar == 0x01      // Ctrl-A
                || e.KeyChar == 0x1A)     // Ctrl-Z
            {
                // These control codes pass only while Control is held.
                if ((ModifierKeys & Keys.Control) == Keys.Control)
                {
                    return;
                }
            }

            // Backspace happens a lot - don't beep for it, just filter it out:
            if (e.KeyChar == 0x08)
            {
                return;
            }

            // If we got this far, key is invalid
            SystemSounds.Beep.Play();
            // Marking the key handled stops the character from reaching the text.
            e.Handled = true;
        }


        /// <summary>
        /// Evaluates Windows events and localizes custom processing to Paste events
        /// </summary>
        /// <param name="m">Message with Windows event data</param>
        protected override void WndProc(ref Message m)
        {
            // Returning without calling the base drops the paste. Only the clipboard text is
            // parsed, with the current culture, so text such as "1,000" or "1e3" is accepted.
            if (m.Msg == 0x302)  // WM_PASTE
            {
                NumberFormatInfo nfi = CultureInfo.CurrentCulture.NumberFormat;
                string paste = Clipboard.GetText();
                if (string.IsNullOrEmpty(paste)) { return; }
                if (paste.IndexOf('+') >= 0 && this.SelectionStart != 0) { return; }  // '+' at least, and only in front of whole string
                double val;
                if (!double.TryParse(paste, out val)) { return; }
                if (val < 0 && (!this.AllowNegative || this.SelectionStart != 0)) { return; }  // other negative signs at least, and only in front of whole string
                bool pasteSigned = paste.IndexOf('+') >= 0 || paste.Contains(nfi.NegativeSign);
                if (pasteSigned && this.Text.Contains(nfi.NegativeSign) && !this.SelectedText.Contains(nfi.NegativeSign)) { return; }
                if (!this.AllowDecimal && (paste.Contains(nfi.NumberDecimalSeparator) || val != Math.Truncate(val))) { return; }
                if (paste.Contains(nfi.NumberDecimalSeparator) && this.Text.Contains(nfi.NumberDecimalSeparator)
                    && !this.SelectedText.Contains(nfi.NumberDecimalSeparator)) { return; }
            }

            base.WndProc(ref m);
        }
        #endregion // Methods
    }
}
