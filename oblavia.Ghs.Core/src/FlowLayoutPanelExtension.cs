/*
 * Computes the size a FlowLayoutPanel needs from its children, treating a control with a flow
 * break as the end of a row: height adds each row's tallest control to the vertical padding, and
 * width takes the widest row's summed widths. AutoResize applies both.
 */
using System.Windows.Forms;
using System.Drawing;

namespace oblavia.Ghs.Core
{
	public static class FlowLayoutPanelExtension
	{
		public static int GetAutoSizeHeight(this FlowLayoutPanel flp)
		{
			int h = flp.Padding.Vertical;
			int r = 0;
			foreach (Control c in flp.Controls)
			{
				if (c.Height > r)
					r = c.Height;
				if (flp.GetFlowBreak(c))
				{
					// For example, heights 20 (break), 10, 15 give rows of 20 and 15, so h =
					// padding + 35.
					h += r;
					r = 0;
				}
			}
			h += r;
			return h;
		}

		public static int GetAutoSizeWidth(this FlowLayoutPanel flp)
		{
			int mW = flp.Padding.Horizontal;
			int lW = 0;
			foreach (Control c in flp.Controls)
			{
				lW += c.Width;
				if (flp.GetFlowBreak(c))
				{
					if (lW > mW) mW = lW;
					lW = 0;
				}
			}

			if (lW > mW) mW = lW;
			return mW;
		}

		public static void AutoResize(this FlowLayoutPanel flp)
		{
			flp.Size = new Size(flp.GetAutoSizeWidth(), flp.GetAutoSizeHeight());
		}
	}
}
