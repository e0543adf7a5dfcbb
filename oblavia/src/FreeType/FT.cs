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

	// The FreeType records MeasureText reads through Marshal.PtrToStructure, laid out as
	// freetype.h declares them up to the last field read. FT_Long, FT_Pos and FT_Fixed are C longs,
	// 64 bits on the 64-bit Linux hosts that take this path.

	/// <summary>FT_Generic: client data and its finalizer.</summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FT_Generic
	{
		public IntPtr data;
		public IntPtr finalizer;
	}

	/// <summary>FT_FaceRec up to size: glyph is the slot of the last loaded glyph.</summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FT_FaceRec
	{
		public long num_faces;
		public long face_index;
		public long face_flags;
		public long style_flags;
		public long num_glyphs;
		public IntPtr family_name;
		public IntPtr style_name;
		public int num_fixed_sizes;
		public IntPtr available_sizes;
		public int num_charmaps;
		public IntPtr charmaps;
		public FT_Generic generic;
		public long bbox_xMin, bbox_yMin, bbox_xMax, bbox_yMax;
		public ushort units_per_EM;
		public short ascender;
		public short descender;
		public short height;
		public short max_advance_width;
		public short max_advance_height;
		public short underline_position;
		public short underline_thickness;
		public IntPtr glyph;
		public IntPtr size;
	}

	/// <summary>FT_Glyph_Metrics up to horiBearingY, in 26.6 fixed point.</summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FT_Glyph_Metrics
	{
		public long width;
		public long height;
		public long horiBearingX;
		public long horiBearingY;
	}

	/// <summary>FT_GlyphSlotRec up to metrics.</summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FT_GlyphSlotRec
	{
		public IntPtr library;
		public IntPtr face;
		public IntPtr next;
		public uint glyph_index;
		public FT_Generic generic;
		public FT_Glyph_Metrics metrics;
	}

	/// <summary>FT_Size_Metrics up to descender; ascender and descender in 26.6 fixed point.</summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FT_Size_Metrics
	{
		public ushort x_ppem;
		public ushort y_ppem;
		public long x_scale;
		public long y_scale;
		public long ascender;
		public long descender;
	}

	/// <summary>FT_SizeRec up to metrics.</summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FT_SizeRec
	{
		public IntPtr face;
		public FT_Generic generic;
		public FT_Size_Metrics metrics;
	}
}
