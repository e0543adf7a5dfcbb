/*
 * Declares one set of ODBC driver-manager calls as abstract methods. Two subclasses pass every
 * argument and result through unchanged: one to the odbc32.dll imports and one to the unixODBC
 * imports. Callers hold an AbstractOdbc reference and get native return codes and out lengths
 * straight back, with no checking or translation here. ODBC's own call order applies: allocate an
 * environment, set its attributes, allocate a connection under it, connect and query, then
 * disconnect and free the connection before the environment.
 */
using System;
using System.Text;

namespace oblavia.Odbc
{
	/// <summary>
	/// Lets Odbc call one set of ODBC functions without knowing which native library backs them.
	/// </summary>
	abstract class AbstractOdbc
	{
		/// <summary>
		/// Returns one data source per call, with Direction choosing first or next. The driver
		/// manager writes the name and description into the caller's StringBuilders, whose
		/// capacities must cover BufferLength1 and BufferLength2. Each out length reports the full
		/// text length, so a value at or above the buffer length means the text was cut.
		/// </summary>
		public abstract SqlReturnType SQLDataSources(
			IntPtr EnvironmentHandle,
			SqlFetchType Direction,
			StringBuilder ServerName,
			short BufferLength1, out short NameLength1Ptr,
			StringBuilder Description,
			short BufferLength2, out short NameLength2Ptr);

		/// <summary>
		/// An environment is allocated with a zero inHandle and a connection under its environment.
		/// outHandle is usable only when the return code reports success.
		/// </summary>
		public abstract SqlReturnType SQLAllocHandle(
			SqlHandleType handleType, 
			IntPtr inHandle, 
			out IntPtr outHandle);

		/// <summary>
		/// Environment attributes such as the ODBC version are expected to be set before any
		/// connection handle is allocated on hEnv.
		/// </summary>
		public abstract SqlReturnType SQLSetEnvAttr(
			IntPtr hEnv, 
			SqlAttributeType attr, 
			IntPtr pValue, 
			int strLen);

		/// <summary>
		/// handleType must match the type the handle was allocated with, and an environment is
		/// freed only after all its connections are.
		/// </summary>
		public abstract SqlReturnType SQLFreeHandle(
			SqlHandleType handleType,
			IntPtr handle);

		/// <summary>
		/// Closes the connection but leaves its handle allocated, so SQLFreeHandle is still needed
		/// afterwards.
		/// </summary>
		public abstract SqlReturnType SQLDisconnect(IntPtr ConnectionHandle);

		/// <summary>
		/// Writes into a caller-owned buffer at InfoValuePtr. BufferLength and StringLengthPtr
		/// count bytes, so a 10-character wide string needs 22 bytes including its terminator.
		/// </summary>
		public abstract SqlReturnType SQLGetInfo(
			IntPtr ConnectionHandle,
			SqlInfoType InfoType,
			IntPtr InfoValuePtr,
			short BufferLength,
			out short StringLengthPtr);

		/// <summary>
		/// StringLength1 gives the connection string's length or marks it null-terminated. The
		/// completed string's length comes back in StringLength2Ptr.
		/// </summary>
		public abstract SqlReturnType SQLDriverConnect(
			IntPtr ConnectionHandle,
			IntPtr WindowHandle,
			string InConnectionString,
			short StringLength1,
			string OutConnectionString,
			short BufferLength,
			out short StringLength2Ptr,
			SqlDriverCompletionType DriverCompletion);
	}

	/// <summary>
	/// Forwards each call unchanged to the odbc32.dll imports.
	/// </summary>
	class OdbcWin32 : AbstractOdbc
	{
		public override SqlReturnType SQLDataSources(
			IntPtr EnvironmentHandle,
			SqlFetchType Direction,
			StringBuilder ServerName,
			short BufferLength1,
			out short NameLength1Ptr,
			StringBuilder Description,
			short BufferLength2,
			out short NameLength2Ptr)
		{
			return oblavia.Odbc.NativeMethods.Win32.SQLDataSources(
				EnvironmentHandle,
				Direction,
				ServerName,
				BufferLength1,
				out NameLength1Ptr,
				Description,
				BufferLength2,
				out NameLength2Ptr);
		}

		public override SqlReturnType SQLAllocHandle(
			SqlHandleType handleTypes,
			IntPtr inHandle,
			out IntPtr outHandle)
		{
			return oblavia.Odbc.NativeMethods.Win32.SQLAllocHandle(handleTypes, inHandle, out outHandle);
		}

		public override SqlReturnType SQLSetEnvAttr(
			IntPtr hEnv,
			SqlAttributeType attr,
			IntPtr pValue,
			int strLen)
		{
			return oblavia.Odbc.NativeMethods.Win32.SQLSetEnvAttr(hEnv, attr, pValue, strLen);
		}

		public override SqlReturnType SQLFreeHandle(
			SqlHandleType handleType,
			IntPtr handle)
		{
			return oblavia.Odbc.NativeMethods.Win32.SQLFreeHandle(handleType, handle);
		}

		public override SqlReturnType SQLDisconnect(IntPtr ConnectionHandle)
		{
			return oblavia.Odbc.NativeMethods.Win32.SQLDisconnect(ConnectionHandle);
		}

		public override SqlReturnType SQLGetInfo(
			IntPtr ConnectionHandle,
			SqlInfoType InfoType,
			IntPtr InfoValuePtr,
			short BufferLength,
			out short StringLengthPtr)
		{
			return oblavia.Odbc.NativeMethods.Win32.SQLGetInfo(ConnectionHandle, InfoType, InfoValuePtr, BufferLength, out StringLengthPtr);
		}


		public override SqlReturnType SQLDriverConnect(
			IntPtr ConnectionHandle,
			IntPtr WindowHandle,
			string InConnectionString,
			short StringLength1,
			string OutConnectionString,
			short BufferLength,
			out short StringLength2Ptr,
			SqlDriverCompletionType DriverCompletion)
		{
			return oblavia.Odbc.NativeMethods.Win32.SQLDriverConnect(
				ConnectionHandle,
				WindowHandle,
				InConnectionString,
				StringLength1,
				OutConnectionString,
				BufferLength,
				out StringLength2Ptr,
				DriverCompletion);
		}
	}

	/// <summary>
	/// Forwards each call unchanged to the unixODBC imports; return values and out lengths pass
	/// through as-is.
	/// </summary>
	class OdbcUnixOdbc : AbstractOdbc
	{
		/// <summary>
		/// The signatures match the Windows class, so the same buffers and lengths work on either
		/// platform; only the import class differs.
		/// </summary>
		public override SqlReturnType SQLDataSources(
			IntPtr EnvironmentHandle,
			SqlFetchType Direction,
			StringBuilder ServerName,
			short BufferLength1,
			out short NameLength1Ptr,
			StringBuilder Description,
			short BufferLength2,
			out short NameLength2Ptr)
		{
			return oblavia.Odbc.NativeMethods.UnixOdbc.SQLDataSources(
				EnvironmentHandle,
				Direction,
				ServerName,
				BufferLength1,
				out NameLength1Ptr,
				Description,
				BufferLength2,
				out NameLength2Ptr);
		}

		public override SqlReturnType SQLAllocHandle(
			SqlHandleType handleTypes,
			IntPtr inHandle,
			out IntPtr outHandle)
		{
			return oblavia.Odbc.NativeMethods.UnixOdbc.SQLAllocHandle(handleTypes, inHandle, out outHandle);
		}

		public override SqlReturnType SQLSetEnvAttr(
			IntPtr hEnv,
			SqlAttributeType attr,
			IntPtr pValue,
			int strLen)
		{
			return oblavia.Odbc.NativeMethods.UnixOdbc.SQLSetEnvAttr(hEnv, attr, pValue, strLen);
		}

		public override SqlReturnType SQLFreeHandle(
			SqlHandleType handleType,
			IntPtr handle)
		{
			return oblavia.Odbc.NativeMethods.UnixOdbc.SQLFreeHandle(handleType, handle);
		}

		public override SqlReturnType SQLDisconnect(IntPtr ConnectionHandle)
		{
			return oblavia.Odbc.NativeMethods.UnixOdbc.SQLDisconnect(ConnectionHandle);
		}

		public override SqlReturnType SQLGetInfo(
			IntPtr ConnectionHandle,
			SqlInfoType InfoType,
			IntPtr InfoValuePtr,
			short BufferLength,
			out short StringLengthPtr)
		{
			return oblavia.Odbc.NativeMethods.UnixOdbc.SQLGetInfo(ConnectionHandle, InfoType, InfoValuePtr, BufferLength, out StringLengthPtr);
		}

		public override SqlReturnType SQLDriverConnect(
			IntPtr ConnectionHandle,
			IntPtr WindowHandle,
			string InConnectionString,
			short StringLength1,
			string OutConnectionString,
			short BufferLength,
			out short StringLength2Ptr,
			SqlDriverCompletionType DriverCompletion)
		{
			return oblavia.Odbc.NativeMethods.UnixOdbc.SQLDriverConnect(
				ConnectionHandle,
				WindowHandle,
				InConnectionString,
				StringLength1,
				OutConnectionString,
				BufferLength,
				out StringLength2Ptr,
				DriverCompletion);
		}
	}
}
