/*
 * Tree view that swallows left double-clicks on a node's state image and selects the node under
 * the cursor on right button down.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace oblavia.Ghs.Core
{
	public class MyTreeView:TreeView
	{
		const int WM_LBUTTONDBLCLK = 0x0203;
		const int WM_RBUTTONDOWN = 0x0204;

		protected override void WndProc(ref Message m)
		{
			if (m.Msg == WM_LBUTTONDBLCLK)
			{
				// LParam holds the client x in its low word and y in its high word, which
				// Point(int) unpacks.
				TreeViewHitTestInfo info = HitTest( new Point((int)m.LParam));
				if (info != null && info.Location == TreeViewHitTestLocations.StateImage)
				{
					// eat message
					m.Result = System.IntPtr.Zero;
					return;
				}
			}
			else if (m.Msg == WM_RBUTTONDOWN)
			{
				TreeViewHitTestInfo info = HitTest(new Point((int)m.LParam));
				if (info != null)
					SelectedNode = info.Node;
			}
			base.WndProc(ref m);
		}
	}
}
