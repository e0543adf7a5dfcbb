/*
 * Binds the Windows driver manager's functions in odbc32.dll by DLL name. With CharSet.Unicode the
 * runtime resolves each one to its wide-character W export and marshals strings and StringBuilders
 * as UTF-16.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using System.Text;

namespace oblavia.Odbc.NativeMethods
{
	/// <summary>
	/// odbc32.dll entry points used on Windows, Unicode variants throughout.
	/// </summary>
	internal class Win32
	{

		/// <summary>
		/// The attribute only silences a code-analysis rule about where P/Invoke declarations
		/// belong and has no runtime effect.
		/// </summary>
		[DllImport ("odbc32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		[SuppressMessage("Microsoft.Design", "CA1060:MovePInvokesToNativeMethodsClass")]
		internal static extern SqlReturnType SQLDataSources (
			IntPtr			EnvironmentHandle,
			SqlFetchType	Direction,
			StringBuilder	ServerName,
			short			BufferLength1,
			out short		NameLength1Ptr,
			StringBuilder	Description,
			short			BufferLength2,
			out short		NameLength2Ptr
		);

		/// <summary>
		/// SetLastError makes the runtime save the thread's last error immediately after the call,
		/// before other runtime work can overwrite it.
		/// </summary>
		[DllImport ("odbc32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLAllocHandle (
			SqlHandleType	handleTypes,
			IntPtr			inHandle,
			out IntPtr		outHandle
		);

		/// <summary>
		/// pValue carries the attribute value itself rather than pointing to it, as SQLSetEnvAttr
		/// does for integer attributes.
		/// </summary>
		[DllImport ("odbc32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLSetEnvAttr (
			IntPtr			hEnv,
			SqlAttributeType	attr,
			IntPtr			pValue,		// actually just an int
			int				strLen
		);

		/// <summary>
		/// Like the other imports, this returns the driver manager's code as-is; a failure raises
		/// no exception.
		/// </summary>
		[DllImport ("odbc32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLFreeHandle (
			SqlHandleType	handleType,
			IntPtr		handle
		);

		[DllImport ("odbc32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLDisconnect (
			IntPtr		ConnectionHandle
		);

		[DllImport ("odbc32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLGetInfo (
			IntPtr					ConnectionHandle,
			SqlInfoType				InfoType,
			IntPtr					InfoValuePtr,
			short					BufferLength,
			out short				StringLengthPtr
		);


		/// <summary>
		/// The connection string is marshaled as a null-terminated UTF-16 copy, so StringLength1
		/// may count its characters or mark it as null-terminated.
		/// </summary>
		[DllImport ("odbc32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
		public static extern SqlReturnType SQLDriverConnect (
			IntPtr ConnectionHandle,
			IntPtr WindowHandle,
			[In, MarshalAs (UnmanagedType.LPWStr)] string InConnectionString,
			short StringLength1,
			[In, MarshalAs (UnmanagedType.LPWStr)] string OutConnectionString,
			short BufferLength,
			out short StringLength2Ptr,
			SqlDriverCompletionType DriverCompletion);
	}
}
