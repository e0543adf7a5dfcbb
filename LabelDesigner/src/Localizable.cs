/*
 * Supplies the designer's localized texts: each property looks up its own key through one resource
 * manager, built on first use from this assembly's EditModule.Localizable resources and reused
 * after that.
 */
using System.Globalization;
using System.Resources;

namespace EditModule
{
	/// <summary>
	/// The designer's texts that the modules show (Localizable.resx).
	/// </summary>
	public static class Localizable
	{
		private static ResourceManager s_ResourceManager;

		private static ResourceManager ResourceManager
		{
			get
			{
				if (s_ResourceManager == null)
					s_ResourceManager = new ResourceManager("EditModule.Localizable", typeof(Localizable).Assembly);
				return s_ResourceManager;
			}
		}

		/// <summary>
		/// The culture is read on every call, so a change to CurrentUICulture applies to the next
		/// lookup.
		/// </summary>
		public static string LabelDesignerFormat { get { return ResourceManager.GetString("LabelDesignerFormat", CultureInfo.CurrentUICulture); } }
		public static string XmlParseError { get { return ResourceManager.GetString("XmlParseError", CultureInfo.CurrentUICulture); } }
		public static string XmlSerializationError { get { return ResourceManager.GetString("XmlSerializationError", CultureInfo.CurrentUICulture); } }
	}
}
