/*
 * Supplies the data model's refusal messages, looking each one up by key in the embedded
 * DataModelResources table for the current UI culture. The resource manager is created on the
 * first read of any message and reused for every later read.
 */
using System.Globalization;
using System.Resources;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// The messages of the data model's refusals (DataModelResources.resx).
	/// </summary>
	internal static class DataModelResources
	{
		private static ResourceManager s_ResourceManager;

		private static ResourceManager ResourceManager
		{
			get
			{
				if (s_ResourceManager == null)
					s_ResourceManager = new ResourceManager("oblavia.Ghs.Core.DataModelResources", typeof(DataModelResources).Assembly);
				return s_ResourceManager;
			}
		}

		/// <summary>
		/// Each read looks the string up again, so a change to CurrentUICulture shows on the next
		/// read. A key absent from the table returns null.
		/// </summary>
		internal static string CantModifyCollectionBasicLabel { get { return ResourceManager.GetString("CantModifyCollectionBasicLabel", CultureInfo.CurrentUICulture); } }
		internal static string CantModifyCollectionAdvLabel { get { return ResourceManager.GetString("CantModifyCollectionAdvLabel", CultureInfo.CurrentUICulture); } }
		internal static string CantModifyPropertyBasicLabel { get { return ResourceManager.GetString("CantModifyPropertyBasicLabel", CultureInfo.CurrentUICulture); } }
		internal static string CantModifyPropertyAdvLabel { get { return ResourceManager.GetString("CantModifyPropertyAdvLabel", CultureInfo.CurrentUICulture); } }
	}
}
