/*
 * Edits the fixed-symbol option and its count, which the designer limits to 1 through 5. The
 * constructor loads the saved values, and AcceptSettings saves them and asks the form to refresh
 * and check its label elements.
 */
using System;
using System.Windows.Forms;

namespace oblavia.Ghs.Osha {
	public partial class ModuleSettings : UserControl, IAcceptSettings {
		private frmMain m_Form;

		public ModuleSettings(frmMain form) {
			InitializeComponent();
			m_Form = form;
			chkFixedSymbol.Checked = Properties.Settings.Default.FixedSymbols;
			nudFixedSymbols.Value = Properties.Settings.Default.FixedSymbolsCount;
		}

		private void chkFixedSymbol_CheckedChanged(object sender, EventArgs e) {
			lblFixed1.Enabled = lblFixed2.Enabled = nudFixedSymbols.Enabled = chkFixedSymbol.Checked;
        }

		#region IAcceptSettings Members

		public void AcceptSettings() {
			Properties.Settings.Default.FixedSymbols = chkFixedSymbol.Checked;
			// The box holds a decimal bounded by the designer, so converting it to int cannot
			// overflow.
			Properties.Settings.Default.FixedSymbolsCount = Convert.ToInt32(nudFixedSymbols.Value);
			Properties.Settings.Default.SaveXPlat();

			m_Form.RefreshViewLabelElements();
			m_Form.CheckViewLabelElements();
		}

		#endregion IAcceptSettings Members
	}
}
