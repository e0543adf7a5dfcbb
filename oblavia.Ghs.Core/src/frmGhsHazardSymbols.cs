using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Schema;
using oblavia.Ghs.Core.Properties;

namespace oblavia.Ghs.Core
{
	public partial class frmGhsHazardSymbols : Form
	{
		private IGhsDatabase m_GhsDatabase;
		private MessageBoxProxy m_MessageBoxProxy;

		/// <summary>
		/// Default cap. Setting it through MaximumSymbols also rewrites the instructions label with
		/// the new value.
		/// </summary>
		private int m_MaximumSymbols = 4;

		/// <summary>
		/// Gets or sets the maximum number of selected hazard symbols allowed.
		/// </summary>
		public int MaximumSymbols
		{
			get { return this.m_MaximumSymbols; }
			set
			{
				// Only the cap and the label change here. Items already in the selected list stay,
				// even above a lowered maximum.
				this.m_MaximumSymbols = value;
				this.lblInstructions.Text = string.Format(CultureInfo.CurrentCulture, Localizable.SymbolsFormInstructionsFormatted, this.m_MaximumSymbols);
			}
		}

		/// <summary>
		/// Gets the selected hazard symbols.
		/// </summary>
		public GhsHazardSymbolCollection SelectedHazardSymbols
		{
			get
			{
				GhsHazardSymbolCollection symbols = new GhsHazardSymbolCollection();

				// Each read queries the database again. Symbols come out in selected-list order
				// and are matched by name. A list entry with no library match is dropped.
				GhsHazardSymbolCollection lib_symbols = this.m_GhsDatabase.GetHazardSymbols();
				foreach (ListViewItem it in this.lvSelected.Items)
				{
					foreach (GhsHazardSymbol s in lib_symbols)
					{
						if (s.Name == it.Text)
							symbols.Add(s);
					}
				}

				return symbols;
			}
		}

		/// <summary>
		/// Initializes a new instance of the frmGhsHazardSymbols class.
		/// </summary>
		/// <param name="selected">the values of the currently selected symbols</param>
		public frmGhsHazardSymbols(GhsHazardSymbolCollection selected, IGhsDatabase ghsDatabase)
		{
			this.InitializeComponent();

			this.m_GhsDatabase = ghsDatabase;

			foreach (GhsHazardSymbol symbol in this.m_GhsDatabase.GetHazardSymbols())
			{
				// Each symbol is drawn once at the image list's size and stored under its name.
				// The list items below use that name as key, text and image key.
				Bitmap bmImage = new Bitmap(this.ilSymbols.ImageSize.Width, this.ilSymbols.ImageSize.Height);

				using (Graphics graph = Graphics.FromImage(bmImage))
				{
					graph.DrawImage(symbol.ViewSymbol, 0, 0, this.ilSymbols.ImageSize.Width, this.ilSymbols.ImageSize.Height);
				}

				this.ilSymbols.Images.Add(symbol.Name, bmImage);

				this.lvAvailable.Items.Add(symbol.Name, symbol.Name, symbol.Name);
			}

			// Each symbol passed in must have a name in the database list, because it is looked up
			// by key. The maximum is not checked here.
			foreach (GhsHazardSymbol symbol in selected)
			{
				// get ListViewItem and move
				ListViewItem it = this.lvAvailable.Items[symbol.Name];
				// A ListViewItem can belong to only one ListView, so it is removed before being
				// added to the other.
				this.lvAvailable.Items.Remove(it);
				this.lvSelected.Items.Add(it);
			}
		}

		#region Methods
		#region Event Handlers
		/// <summary>
		/// Handles the Click event of the tsbtnAddSelected control.
		/// Adds the selected item(s) to the selected items.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void tsbtnAddSelected_Click(object sender, EventArgs e)
		{
			this.AddSelectedItems();
		}

		/// <summary>
		/// Handles the ItemActivate event of the lvAvailable control.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void lvAvailable_ItemActivate(object sender, EventArgs e)
		{
			this.AddSelectedItems();
		}

		/// <summary>
		/// Handles the Click event of the tsbtnRemoveSelected control.
		/// Removes the selected item(s) from the selected items.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void tsbtnRemoveSelected_Click(object sender, EventArgs e)
		{
			this.RemoveSelectedItems();
		}

		/// <summary>
		/// Handles the ItemActivate event of the lvSelected control.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void lvSelected_ItemActivate(object sender, EventArgs e)
		{
			this.RemoveSelectedItems();
		}

		/// <summary>
		/// Adds the selected item(s) to the selected items up to the maximum allowed.
		/// </summary>
		private void AddSelectedItems()
		{
			// Moving an item drops it from SelectedItems, so the index is stepped back to read the
			// next item at the same position. For example, with three selected, every pass takes
			// index 0. At the cap the warning shows once, and the rest stay in the available list.
			for (int ctIt = 0; ctIt < this.lvAvailable.SelectedItems.Count; ctIt++)
			{
				if (this.lvSelected.Items.Count < this.m_MaximumSymbols)
				{
					ListViewItem it = this.lvAvailable.SelectedItems[ctIt];
					this.lvAvailable.Items.Remove(it);
					this.lvSelected.Items.Add(it);
					ctIt--;
				}
				else
				{
					this.MessageBox.Show(
						string.Format(CultureInfo.CurrentCulture, Localizable.MaxSymbolsWarningFormatted, this.m_MaximumSymbols),
						Localizable.MaxSymbolsWarningTitle,
						MessageBoxButtons.OK,
						MessageBoxIcon.Warning);
					break;
				}
			}
		}

		/// <summary>
		/// Removes the selected item(s) from the selected items.
		/// </summary>
		private void RemoveSelectedItems()
		{
			// The paired decrement and increment keep the index at 0. Each pass takes the first
			// remaining selected item until none are left. No cap applies in this direction.
			for (int ctIt = 0; ctIt < this.lvSelected.SelectedItems.Count; ctIt--, ctIt++)
			{
				ListViewItem it = this.lvSelected.SelectedItems[ctIt];
				this.lvSelected.Items.Remove(it);
				this.lvAvailable.Items.Add(it);
			}
		}

		private void btnOK_Click(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
		}
		#endregion Event Handlers

		#endregion Methods

		/// <summary>
		/// Gets an object that can be used to display message boxes.
		/// </summary>
		protected MessageBoxProxy MessageBox
		{
			get
			{
				// Created on first use, with this form as owner.
				if (this.m_MessageBoxProxy == null)
				{
					this.m_MessageBoxProxy = new MessageBoxProxy(this);
				}

				return this.m_MessageBoxProxy;
			}
		}

		/// <summary>
		/// Releases the unmanaged resources used by the Control and its child controls and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (this.components != null))
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
