using System;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// Stands in for MessageBox in the forms and modules (each hides MessageBox behind a property
    /// of this type) and shows the box over the owner it was made with. When Answer is set, the
    /// box is not shown and Answer gives the result instead, so the modal prompts can be answered
    /// where no one is at the screen.
    /// </summary>
    public class MessageBoxProxy
    {
        private readonly IWin32Window m_Owner;

        /// <summary>
        /// Called instead of showing a box: owner, text, caption, buttons, icon and default button
        /// in, the button pressed out.
        /// </summary>
        public static Func<IWin32Window, string, string, MessageBoxButtons, MessageBoxIcon, MessageBoxDefaultButton, DialogResult> Answer { get; set; }

        public MessageBoxProxy()
        {
        }

        public MessageBoxProxy(IWin32Window owner)
        {
            m_Owner = owner;
        }

        public DialogResult Show(string text)
        {
            return ShowBox(m_Owner, text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
        }

        public DialogResult Show(string text, string caption)
        {
            return ShowBox(m_Owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
        }

        public DialogResult Show(string text, string caption, MessageBoxButtons buttons)
        {
            return ShowBox(m_Owner, text, caption, buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
        }

        public DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return ShowBox(m_Owner, text, caption, buttons, icon, MessageBoxDefaultButton.Button1);
        }

        public DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
        {
            return ShowBox(m_Owner, text, caption, buttons, icon, defaultButton);
        }

        public DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return ShowBox(owner, text, caption, buttons, icon, MessageBoxDefaultButton.Button1);
        }

        private static DialogResult ShowBox(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
        {
            var answer = Answer;
            if (answer != null)
                return answer(owner, text, caption, buttons, icon, defaultButton);
            if (owner == null)
                return MessageBox.Show(text, caption, buttons, icon, defaultButton);
            return MessageBox.Show(owner, text, caption, buttons, icon, defaultButton);
        }
    }
}
