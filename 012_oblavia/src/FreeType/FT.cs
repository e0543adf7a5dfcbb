using System;
using System.Runtime.InteropServices;

namespace FreeType
{
	/// <summary>
	/// Minimal wrapper around the FreeType library.
	/// </summary>
	public class FT : IDisposable
	{
		#region DLL Imports
		public const string dllName = "freetype";

		[DllImport(dllName, EntryPoint = "FT_Init_FreeType")]
		private static extern Int32 Init_FreeType(out IntPtr library);
		[DllImport(dllName, EntryPoint = "FT_Done_FreeType")]
		private static extern Int32 Done_FreeType(IntPtr library);

		[DllImport(dllName, EntryPoint = "FT_Library_Version")]
		public static extern void Library_Version(IntPtr library, out Int32 amajor, out Int32 aminor, out Int32 apatch);
		[DllImport(dllName, EntryPoint = "FT_New_Face")]
		public static extern Int32 New_Face(IntPtr library, String filepathname, Int32 face_index, out IntPtr aface);

		[DllImport(dllName, EntryPoint = "FT_Get_Char_Index")]
		public static extern UInt32 Get_Char_Index(IntPtr face, UInt32 charcode);
		[DllImport(dllName, EntryPoint = "FT_Set_Char_Size")]
		public static extern Int32 Set_Char_Size(IntPtr face, Int32 char_width, Int32 char_height, UInt32 horz_resolution, UInt32 vert_resolution);

		[DllImport(dllName, EntryPoint = "FT_Load_Glyph")]
		public static extern Int32 Load_Glyph(IntPtr face, UInt32 glyph_index, Int32 load_flags);
		#endregion

		#region Defines
		/// <summary>
		/// This is the value passed as 0 to Load_Glyph in MeasureText.
		/// </summary>
		public const Int32 FT_LOAD_DEFAULT = 0;
		#endregion

		#region Variables
		public IntPtr m_HFreeType = IntPtr.Zero;
		public bool m_Disposed = false;
		#endregion


		#region Properties
		public IntPtr Handle
		{
			get
			{
				return m_HFreeType;
			}
		}
		#endregion

		/// <summary>
		/// Constructor
		/// </summary>
		public FT()
		{
			// Throws on any non-zero FreeType error. MeasureText's static constructor relies on
			// this to detect missing support.
			Int32 error = Init_FreeType(out m_HFreeType);
			if (error != 0)
			{
				throw new Exception("Could not initialize FreeType library.");
			}
		}

		/// <summary>
		/// Destructor
		/// </summary>
		~FT()
		{
			// The finalizer passes false, so Done_FreeType runs only through Dispose().
			Dispose(false);
		}


		/// <summary>
		/// Disposed the unmanaged resources
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		public virtual void Dispose(bool disposing)
		{
			if (!m_Disposed)
			{
				// Clearing the handle and setting m_Disposed keep repeated calls from releasing
				// the library twice.
				if (disposing && m_HFreeType != IntPtr.Zero)
				{
					Done_FreeType(m_HFreeType);
					m_HFreeType = IntPtr.Zero;
				}
				m_Disposed = true;
			}
		}

	}
}
