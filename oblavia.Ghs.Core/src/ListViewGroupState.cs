using System;
using System.Runtime.InteropServices;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// The states of a list-view group (LVGS_* of the Windows list-view control).
	/// </summary>
	[Flags]
	public enum ListViewGroupState
	{
		Normal = 0,
		Collapsed = 1,
		Hidden = 2,
		NoHeader = 4,
		Collapsible = 8,
		Focused = 0x10,
		Selected = 0x20,
		SubSeted = 0x40,
		SubSetLinkFocused = 0x80
	}

	/// <summary>
	/// The Windows LVGROUP structure that LVM_SETGROUPINFO takes (Windows only).
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
	internal struct LVGROUP
	{
		public int cbSize;
		public int mask;
		public string pszHeader;
		public int cchHeader;
		public string pszFooter;
		public int cchFooter;
		public int iGroupId;
		public int stateMask;
		public int state;
		public int uAlign;
	}
}
