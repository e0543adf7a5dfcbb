/*
 * Makes a Panel focusable by Tab or by mouse click, keeps the arrow keys for the panel's own key
 * handling, and repaints whenever focus arrives or leaves so the control can draw its focused
 * state.
 */
using System;
using System.Windows.Forms;

namespace oblavia.Ghs.Osha {
    /// <summary>
    /// A panel that can be selected via tabbing. Intended to be subclassed.
    /// </summary>
    public class SelectablePanel:Panel {
        public SelectablePanel() {
            this.SetStyle(ControlStyles.Selectable, true);
            TabStop = true;
        }

        protected override void OnMouseDown(MouseEventArgs e) {
            this.Focus();
            base.OnMouseDown(e);
        }

        /// <summary>
        /// Returning true for the four arrow keys sends them to the panel's key events instead of
        /// letting the form treat them as focus navigation.
        /// </summary>
        protected override bool IsInputKey(Keys keyData) {
            if(keyData == Keys.Up || keyData == Keys.Down) { return true; }
            if(keyData == Keys.Left || keyData == Keys.Right) { return true; }
            return base.IsInputKey(keyData);
        }

        protected override void OnEnter(EventArgs e) {
            Invalidate();
            base.OnEnter(e);
        }

        protected override void OnLeave(EventArgs e) {
            Invalidate();
            base.OnLeave(e);
        }
    }
}
