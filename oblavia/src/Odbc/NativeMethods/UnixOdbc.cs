/*
 * Binds the unixODBC driver manager with the same signatures as the Windows imports, plus two
 * catalog calls and an installer window layout. Every import uses the Unicode character set and
 * records the last error, so Marshal.GetLastWin32Error can be read after a call.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace oblavia.Odbc.NativeMethods
{
	/// <summary>
	/// unixODBC entry points matching Win32, selected by Odbc on Unix platforms.
	/// </summary>
	internal class UnixOdbc
	{
		/// <summary>
		/// Declared for the ODBC installer library; no import here uses it.
		/// </summary>
		private const string INST_DLL_NAME = "odbcinst";
		/// <summary>
		/// The bare name lets the runtime probe platform forms such as libodbc.so when loading the
		/// library.
		/// </summary>
		private const string DLL_NAME = "odbc";

		[DllImport(DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		internal static extern SqlReturnType SQLDataSources(
			IntPtr EnvironmentHandle,
			SqlFetchType Direction,
			StringBuilder ServerName,
			short BufferLength1,
			out short NameLength1Ptr,
			StringBuilder Description,
			short BufferLength2,
			out short NameLength2Ptr);

		[DllImport (DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLAllocHandle(
			SqlHandleType handleTypes,
			IntPtr inHandle,
			out IntPtr outHandle);

		[DllImport (DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLSetEnvAttr(
			IntPtr hEnv,
			SqlAttributeType attr,
			IntPtr pValue,
			int strLen);

		[DllImport (DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLFreeHandle(
			SqlHandleType handleType,
			IntPtr handle);

		[DllImport (DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLDisconnect(
			IntPtr ConnectionHandle);

		/// <summary>
		/// Returns a raw short code rather than SqlReturnType, so callers compare numbers
		/// themselves. A null pattern places no restriction on that part of the search.
		/// </summary>
		[DllImport (DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern short SQLTables(
			IntPtr StatementHandle,
			[In, MarshalAs(UnmanagedType.LPWStr)] string CatalogName,
			short NameLen1,
			[In, MarshalAs(UnmanagedType.LPWStr)] string SchemaName,
			short NameLen2,
			[In, MarshalAs(UnmanagedType.LPWStr)] string TableName,
			short NameLen3,
			[In, MarshalAs(UnmanagedType.LPWStr)] string TableType,
			short NameLen4);

		/// <summary>
		/// Follows SQLTables' argument pattern, with the last pattern matching column names. The
		/// results then sit on the statement handle as one row per matching column.
		/// </summary>
		[DllImport(DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		internal static extern short SQLColumns(
			IntPtr StatementHandle,
			[In, MarshalAs(UnmanagedType.LPWStr)] string CatalogName,
			short NameLen1,
			[In, MarshalAs(UnmanagedType.LPWStr)] string SchemaName,
			short NameLen2,
			[In, MarshalAs(UnmanagedType.LPWStr)] string TableName,
			short NameLen3,
			[In, MarshalAs(UnmanagedType.LPWStr)] string ColumnName,
			short NameLen4);

		/// <summary>
		/// InfoValuePtr is passed as a raw pointer, so its memory must stay allocated for the whole
		/// call.
		/// </summary>
		[DllImport(DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLGetInfo(
			IntPtr					ConnectionHandle,
			SqlInfoType			InfoType,
			IntPtr					InfoValuePtr,
			short						BufferLength,
			out short				StringLengthPtr);

		[DllImport(DLL_NAME, CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLDriverConnect(
			IntPtr ConnectionHandle,
			IntPtr WindowHandle,
			[In, MarshalAs(UnmanagedType.LPWStr)] string InConnectionString,
			short StringLength1,
			[In, MarshalAs(UnmanagedType.LPWStr)] string OutConnectionString,
			short BufferLength,
			out short StringLength2Ptr,
			SqlDriverCompletionType DriverCompletion);

		/// <summary>
		/// Layout for an installer window argument: a fixed 21-character GUI name followed by the
		/// window handle.
		/// </summary>
		[Serializable]
		internal struct tODBCINSTWND
		{
			/// <summary>
			/// ByValArray embeds exactly 21 elements inline, so the assigned array should hold that
			/// many.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray, SizeConst=21)]
			public char[] szGUI;
			/// <summary>
			/// Sequential layout places hWnd after the fixed array, with any padding needed to
			/// align the pointer.
			/// </summary>
			public IntPtr hWnd;
		}
	}
}
