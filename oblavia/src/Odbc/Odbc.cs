/*
 * Picks a platform-specific ODBC native binding once in the static constructor and probes it by
 * allocating and freeing an environment handle, recording the outcome in IsAvailable.
 * GetDbmsNameInfo opens an environment, then a connection allocated from it, connects with the
 * given connection string and asks the driver for its DBMS name, returning an empty string at any
 * failed step. DataSourceNames walks the driver manager's data source list with a First fetch
 * followed by Next fetches. The nested SafeHandle subclasses free their native handle through the
 * same binding when disposed.
 */
using System;
using System.Runtime.InteropServices;
using System.Data.Odbc;
using System.Collections.Specialized;
using System.Text;
using System.Xml.Serialization;

using oblavia.Odbc.NativeMethods;

namespace oblavia.Odbc
{
	public class Odbc
	{
		/// <summary>
		/// Set once by the static constructor; every native call in this class and its nested
		/// handle types goes through it.
		/// </summary>
		static AbstractOdbc ODBC;

		public static bool IsAvailable
		{
			get;
			private set;
		}

		static Odbc()
		{
			// Unix platforms get OdbcUnixOdbc, every other platform gets OdbcWin32.
			if (Environment.OSVersion.Platform == PlatformID.Unix)
			{
				ODBC = new OdbcUnixOdbc();
			}
			else
			{
				ODBC = new OdbcWin32();
			}
			IsAvailable = TryAllocEnvHandle();
		}

		/// <summary>
		/// Any exception, such as the native library failing to load, makes the probe report false
		/// instead of failing the type's initialization.
		/// </summary>
		static bool TryAllocEnvHandle()
		{
			bool available = true;

			try
			{
				SqlReturnType ret = SqlReturnType.Success;
				IntPtr env = IntPtr.Zero;

				ret = ODBC.SQLAllocHandle(SqlHandleType.Env, IntPtr.Zero, out env);
				// The handle is freed straight away, because the probe only checks that allocation
				// works.
				if (ret == SqlReturnType.Success || env != IntPtr.Zero)
				{
					ODBC.SQLFreeHandle(SqlHandleType.Env, env);
				}
				else
				{
					available = false;
				}
			}
			catch
			{
				available = false;
			}

			return available;
		}

		#region Load database metadata.

		public static string GetDbmsNameInfo(string connectionString)
		{
			// The nested using blocks dispose in reverse order, so the connection handle is
			// released before the environment it was allocated from.
			using (var henv = new SafeEnvironmentHandle())
			{
				if (henv.IsInvalid)
				{
					return string.Empty;
				}

				// Only a negative return counts as an error here, so success with info is
				// accepted.
				if (ODBC.SQLSetEnvAttr(henv.DangerousGetHandle(), 
					SqlAttributeType.OdbcVersion, 
					new IntPtr(2), 0) < 0)
				{
					return string.Empty;
				}
			
				using (var hConnection = new SafeConnectionHandle(henv))
				{
					if (hConnection.IsInvalid)
					{
						return string.Empty;
				
					}

					// No output connection string is requested (null buffer, length 0).
					short bufferLength2 = 0;
					// NoPrompt means the driver never shows a dialog, so a connection string
					// missing required parts fails here.
					if (ODBC.SQLDriverConnect(
						hConnection.DangerousGetHandle(),
						IntPtr.Zero,
						connectionString,
						(short)(connectionString.Length),
						null,
						0,
						out bufferLength2,
						SqlDriverCompletionType.NoPrompt) < 0)
					{
						return string.Empty;
					}

					// couldn't get this to work using a StringBuilder
					short infoStrLength = 0;
					IntPtr ptr = System.Runtime.InteropServices.Marshal.AllocHGlobal(1024);
					// A connected handle can't be freed, so the connection is closed before each
					// return.
					if (ODBC.SQLGetInfo(hConnection.DangerousGetHandle(), SqlInfoType.DbmsName, ptr, 1024, out infoStrLength) < 0)
					{
						ODBC.SQLDisconnect(hConnection.DangerousGetHandle());
						return string.Empty;
					}
					// The buffer is read as a null-terminated UTF-16 string, and infoStrLength is
					// not consulted.
					var stringInfo = Marshal.PtrToStringUni(ptr);
					Marshal.FreeHGlobal(ptr);
					ODBC.SQLDisconnect(hConnection.DangerousGetHandle());
					return stringInfo;
				}
			}
		}

		#endregion

		public static StringCollection DataSourceNames
		{
			get
			{
				// Must run under .NET 2.0 for these odbc32.dll P\Invoke to work.
				SqlReturnType ret = SqlReturnType.Success;
				IntPtr hEnv = IntPtr.Zero;
				StringCollection list = new StringCollection();

				StringBuilder dsn = new StringBuilder(32);

				StringBuilder dr = new StringBuilder(32);

				short pcb1, pcb2;

				pcb1 = pcb2 = 0;

				// Unlike GetDbmsNameInfo, this uses a raw handle and requires exactly Success, so
				// SuccessWithInfo from allocation or the version attribute also yields null.
				ret = ODBC.SQLAllocHandle(SqlHandleType.Env, IntPtr.Zero, out hEnv);

				if (ret != SqlReturnType.Success)
				{
					return null; // Unable to acquire environment handle
				}

				ret = ODBC.SQLSetEnvAttr(hEnv, SqlAttributeType.OdbcVersion,
					new IntPtr(2), 0);

				if (ret != SqlReturnType.Success)
				{
					return null; // Unable to set the
				}				 // ODBC version attribute


				ret = ODBC.SQLDataSources(hEnv,
						SqlFetchType.First, dsn, (short)dsn.Capacity, out pcb1,
						dr, (short)dr.Capacity, out pcb2);

				// Fetching continues with Next until the driver manager returns anything other
				// than Success or SuccessWithInfo, such as no more data.
				while (ret == SqlReturnType.Success || ret == SqlReturnType.SuccessWithInfo)
				{
					/* append the most recent DSN to the list */
					list.Add(dsn.ToString());

					/* Loop through DSNs until we get to the end */
					dsn = new StringBuilder(32);

					ret = ODBC.SQLDataSources(hEnv,
						SqlFetchType.Next, dsn, (short)dsn.Capacity, out pcb1,
						dr, (short)dr.Capacity, out pcb2);
				}

				return list;
			}
		}

		#region Internal structures

		abstract class SafeOdbcHandle : SafeHandle
		{
			protected SqlHandleType handleType;

			protected SafeOdbcHandle()
				: base(IntPtr.Zero, true)
			{ }

			protected override bool ReleaseHandle()
			{
				return this.IsInvalid || ODBC.SQLFreeHandle(handleType, handle) < 0;
			}
			
			/// <summary>
			/// Zero is the value the base constructor starts with, so an allocation that leaves the
			/// handle at zero reads as invalid.
			/// </summary>
			public override bool IsInvalid
			{
				get{return IntPtr.Zero == handle;}
			}
		}

		#endregion

		class SafeEnvironmentHandle : SafeOdbcHandle
		{
			public SafeEnvironmentHandle()
				: base()
			{
				// The out parameter writes straight into the SafeHandle's handle field; callers
				// detect failure through IsInvalid.
				if (ODBC.SQLAllocHandle(SqlHandleType.Env, IntPtr.Zero, out handle) < 0)
				{
					return;
				}
				this.handleType = SqlHandleType.Env;
			}
		}

		class SafeConnectionHandle : SafeOdbcHandle
		{
			public SafeConnectionHandle(SafeEnvironmentHandle hEnvironment)
				: base()
			{
				// An invalid environment leaves this wrapper holding zero, which the caller's
				// IsInvalid check catches.
				if (hEnvironment.IsInvalid)
				{
					return;
				}
				if (ODBC.SQLAllocHandle(SqlHandleType.Dbc, hEnvironment.DangerousGetHandle(), out handle) < 0)
				{
					return;
				}
				this.handleType = SqlHandleType.Dbc;
			}
		}
	}
}
