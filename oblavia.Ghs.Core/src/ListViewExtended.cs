using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Reflection;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// ListView that, on Mono only, repaints the "Symbols" subitem of every visible row with hazard
	/// symbol images after the inner item control paints. It can also set a group's state through
	/// LVM_SETGROUPINFO.
	/// </summary>
	public class ListViewExtended:ListView
	{
		private const int LVM_FIRST=0x1000;
		/// <summary>
		/// With LVM_FIRST at 0x1000, this is 0x1000 + 147 = 0x1093.
		/// </summary>
		private const int LVM_SETGROUPINFO=(LVM_FIRST+147);
		private const int WM_LBUTTONUP=0x0202;

		protected static FieldInfo s_FiItemControl;
		protected static EventInfo s_EiItemControlPaint;
		protected static PropertyInfo s_PiFirstVisibleIndex;
		protected static PropertyInfo s_PiLastVisibleIndex;
		protected object m_ItemControl;

		[DllImport("user32.dll")]
		private static extern int SendMessage(IntPtr hWnd, Int32 Msg, Int32 wParam, ref LVGROUP lParam);

		/// <summary>
		/// The reflection handles are resolved only on Mono. Elsewhere they stay null, so every use
		/// of them must be guarded by IsRunningOnMono.
		/// </summary>
		static ListViewExtended()
		{
			if (MonoSupport.IsRunningOnMono)
			{
				// These names must match the non-public members as they exist under Mono. A name
				// that is not found yields null, and later use then throws.
				s_FiItemControl = typeof(ListViewExtended).GetField("item_control", BindingFlags.Instance | BindingFlags.NonPublic);
				s_PiFirstVisibleIndex = typeof(ListViewExtended).GetProperty("FirstVisibleIndex", BindingFlags.Instance | BindingFlags.NonPublic);
				s_PiLastVisibleIndex = typeof(ListViewExtended).GetProperty("LastVisibleIndex", BindingFlags.Instance | BindingFlags.NonPublic);
			}
		}


		public ListViewExtended()
			: base()
		{
			if (MonoSupport.IsRunningOnMono)
			{
				m_ItemControl = s_FiItemControl.GetValue(this);
				// The event info is cached in a static on first construction and shared by every
				// instance.
				if (s_EiItemControlPaint == null)
				{
					s_EiItemControlPaint = m_ItemControl.GetType().GetEvent("Paint", BindingFlags.Instance | BindingFlags.Public);
				}
				s_EiItemControlPaint.AddEventHandler(m_ItemControl, new PaintEventHandler(OnItemControlPaint));
			}

		}

		/// <summary>
		/// Precondition: every visible item has a subitem keyed "Symbols" whose Tag is a
		/// GhsHazardSymbolCollection. The cell is refilled with highlight only when the row is
		/// selected and the list has focus.
		/// </summary>
		private void OnItemControlPaint(object sender, PaintEventArgs e)
		{
			int iFirstVisible = (int)s_PiFirstVisibleIndex.GetValue(this, null);
			int lastVisible = (int)s_PiLastVisibleIndex.GetValue(this, null);

			// The visible range is inclusive at both ends.
			for (int x = iFirstVisible; x <= lastVisible; x++)
			{
				ListViewItem lvwitem = this.Items[x];

				ListViewItem.ListViewSubItem lvwSubItemHazardSymbols = lvwitem.SubItems["Symbols"];
				if (lvwitem.Selected && this.Focused)
				{
					e.Graphics.FillRectangle(SystemBrushes.Highlight, lvwSubItemHazardSymbols.Bounds);
				}
				else
				{
					e.Graphics.FillRectangle(SystemBrushes.Window, lvwSubItemHazardSymbols.Bounds);
				}

				GhsHazardSymbolCollection symbolCollection = lvwSubItemHazardSymbols.Tag as GhsHazardSymbolCollection;

				// Clip to the cell so symbols beyond the column width are cut off instead of
				// painting into the next column.
				e.Graphics.SetClip(lvwSubItemHazardSymbols.Bounds);
				for (int i = 0; i < symbolCollection.Count; i++)
				{
					// Each symbol is a square with side Bounds.Height, placed at X + Height * i.
					// For example, a height of 20 puts symbols at X, X + 20 and X + 40.
					e.Graphics.DrawImage(symbolCollection[i].ViewSymbol, lvwSubItemHazardSymbols.Bounds.X + lvwSubItemHazardSymbols.Bounds.Height * i, lvwSubItemHazardSymbols.Bounds.Y, lvwSubItemHazardSymbols.Bounds.Height, lvwSubItemHazardSymbols.Bounds.Height);
				}
				e.Graphics.ResetClip();
			}
		}

		/// <summary>
		/// Gets the id of the group from .NET reflection
		/// </summary>
		/// <param name="lstvwgrp"></param>
		/// <returns></returns>
		private static int? GetGroupID(ListViewGroup lstvwgrp)
		{
			int? retVal = null;

			// Get the type 
			Type lstvwgrptype = lstvwgrp.GetType();

			// If we have reflection information on the type
			if (lstvwgrptype != null)
			{
				// Extract the ID property information
				PropertyInfo pnfo = lstvwgrptype.GetProperty("ID", BindingFlags.NonPublic | BindingFlags.Instance);
				if (pnfo != null)
				{
					// Get the ID value for the group
					object objgrpid = pnfo.GetValue(lstvwgrp, null);
					if (objgrpid != null)
					{
						// This gives null when the boxed value is not an int, which sends the
						// caller to the index fallback.
						retVal = objgrpid as int?;
					}
				}

			}

			return retVal;

		}


		/// <summary>
		/// Callback delegate used to match the delegate signature to the appropriate method
		/// </summary>
		/// <param name="lstvwgrp">Group to change</param>
		/// <param name="state">State to be changed to</param>
		private delegate void CallBackSetGroupState(ListViewGroup lstvwgrp, ListViewGroupState state);

		/// <summary>
		/// Sets the state of the List View Group
		/// </summary>
		/// <param name="listViewGroup">Group to change the state for</param>
		/// <param name="state">State to be changed to</param>
		public void SetGroupState(ListViewGroup listViewGroup, ListViewGroupState state)
		{
			//no effect on mono
			if (MonoSupport.IsRunningOnMono || System.Environment.OSVersion.Version.Major < 6)
				return;

			// If there no list view group specified then leave
			if (listViewGroup == null || listViewGroup.ListView == null)
			{
				return;
			}

			// If we are running on another thread to the one which owns the control
			if (listViewGroup.ListView.InvokeRequired)
			{
				// Invoke blocks until the call has run on the owning thread, where the else branch
				// does the work.
				listViewGroup.ListView.Invoke(new CallBackSetGroupState(this.SetGroupState), new object[] { listViewGroup, state });
			}
			else
			{
				int? iGroupID = GetGroupID(listViewGroup);

				// Get the index of the group, used if we can't read the ID (as you have to be in Windows Vista to read it)
				int iIndex = listViewGroup.ListView.Groups.IndexOf(listViewGroup);

				// Init a group structure
				LVGROUP group = new LVGROUP();
				// Set the width
				group.cbSize = Marshal.SizeOf(group);
				// Store the state
				group.state = (int)state;
				// Set the mask to indicate we want to set the state
				group.mask = 0x00000004;

				// The same identifier goes in both wParam and iGroupId.
				if (iGroupID.HasValue)
				{
					// Set the group ID to be the group id retrieve
					group.iGroupId = iGroupID.Value;
					// Notify the list the information has been changed
					SendMessage(listViewGroup.ListView.Handle, LVM_SETGROUPINFO, iGroupID.Value, ref group);

				}
				else
				{
					// Set the group ID to be the index of the group
					group.iGroupId = iIndex;
					// Notify the list the information has been changed
					SendMessage(listViewGroup.ListView.Handle, LVM_SETGROUPINFO, iIndex, ref group);
				}

				// Refresh the group
				listViewGroup.ListView.Refresh();
			}

		}

		/// <summary>
		/// Callback delegate for setting a group string on the window thread
		/// </summary>
		/// <param name="lstvwgrp"></param>
		/// <param name="value"></param>
		private delegate void CallbackSetGroupString(ListViewGroup lstvwgrp, string value);
		
		/// <summary>
		/// Passes the WM_LBUTTONUP message to the default window procedure before normal processing
		/// </summary>
		/// <param name="m">The message for processing</param>
		protected override void WndProc(ref Message m)
		{
			// Left button up goes to the default window procedure and then through base.WndProc,
			// so it is processed twice.
			if (m.Msg == WM_LBUTTONUP)
				base.DefWndProc(ref m);
			
			base.WndProc(ref m);
		}
	}
}
