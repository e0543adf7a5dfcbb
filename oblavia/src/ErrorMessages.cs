/*
 * Looks up the label modules' database error texts by resource name in the current UI culture,
 * through one resource manager made on first use.
 */
using System.Globalization;
using System.Resources;

namespace oblavia
{
	/// <summary>
	/// The database errors the label modules report (ErrorMessages.resx).
	/// </summary>
	public static class ErrorMessages
	{
		private static ResourceManager s_ResourceManager;

		private static ResourceManager ResourceManager
		{
			get
			{
				// The manager is built on the first read of any message and kept for every later
				// read.
				if (s_ResourceManager == null)
					s_ResourceManager = new ResourceManager("oblavia.ErrorMessages", typeof(ErrorMessages).Assembly);
				return s_ResourceManager;
			}
		}

		/// <summary>
		/// Each message is looked up again on every read, so a change of CurrentUICulture shows in
		/// the next read.
		/// </summary>
		public static string NoDatabase { get { return ResourceManager.GetString("NoDatabase", CultureInfo.CurrentUICulture); } }
		public static string FmtCreateDb { get { return ResourceManager.GetString("FmtCreateDb", CultureInfo.CurrentUICulture); } }
		public static string FailedSchema { get { return ResourceManager.GetString("FailedSchema", CultureInfo.CurrentUICulture); } }
		public static string FailedChangeCaption { get { return ResourceManager.GetString("FailedChangeCaption", CultureInfo.CurrentUICulture); } }
		public static string FailedFile { get { return ResourceManager.GetString("FailedFile", CultureInfo.CurrentUICulture); } }
	}
}
