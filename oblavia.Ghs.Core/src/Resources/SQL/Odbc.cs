/*
 * Exposes the SQL statements for the ODBC database as properties. Each read fetches the string of
 * the same name from the embedded Odbc resource table. Lookups use the invariant culture, so the
 * statement text never changes with the user's language. The single resource manager is created on
 * the first read of any property and kept for later reads. Statement text is not cached, so every
 * read asks the manager again.
 */
using System.Globalization;
using System.Resources;

namespace oblavia.Ghs.Core.Properties
{
	public partial class Resources
	{
		/// <summary>
		/// The SQL that OdbcGhsDatabase runs (Resources/SQL/Odbc.resx): the same statements as the
		/// SQLite ones, with positional ? markers in the order the code adds its parameters.
		/// </summary>
		internal static class SQL
		{
			/// <summary>
			/// Nested in SQL within Resources, so callers write Resources.SQL.Odbc.Name. The
			/// manager's base name below is set separately and does not follow this nesting.
			/// </summary>
			internal static class Odbc
			{
				private static ResourceManager s_ResourceManager;

				private static ResourceManager ResourceManager
				{
					get
					{
						// typeof(Odbc).Assembly is the assembly that holds this class, so the
						// table must be embedded there. A wrong base name does not fail here. It
						// surfaces as a MissingManifestResourceException when a property is first
						// read.
						if (s_ResourceManager == null)
							s_ResourceManager = new ResourceManager("oblavia.Ghs.Core.Resources.SQL.Odbc", typeof(Odbc).Assembly);
						return s_ResourceManager;
					}
				}

				/// <summary>
				/// Each property's key is its own name. A key missing from the table returns null
				/// instead of throwing.
				/// </summary>
				internal static string InsertProduct { get { return ResourceManager.GetString("InsertProduct", CultureInfo.InvariantCulture); } }
				internal static string InsertProductT { get { return ResourceManager.GetString("InsertProductT", CultureInfo.InvariantCulture); } }
				internal static string InsertProduct_HazardCategory { get { return ResourceManager.GetString("InsertProduct_HazardCategory", CultureInfo.InvariantCulture); } }
				internal static string InsertProduct_HazardCategory_T { get { return ResourceManager.GetString("InsertProduct_HazardCategory_T", CultureInfo.InvariantCulture); } }
				internal static string InsertSupplier { get { return ResourceManager.GetString("InsertSupplier", CultureInfo.InvariantCulture); } }
				internal static string SelectHazardCategoryFromStatement { get { return ResourceManager.GetString("SelectHazardCategoryFromStatement", CultureInfo.InvariantCulture); } }
				internal static string SelectHazardClassCategory_T { get { return ResourceManager.GetString("SelectHazardClassCategory_T", CultureInfo.InvariantCulture); } }
				internal static string SelectHazardClassHazardClassT { get { return ResourceManager.GetString("SelectHazardClassHazardClassT", CultureInfo.InvariantCulture); } }
				internal static string SelectHazardStatementsByCompetentAuthorityAndLanguage { get { return ResourceManager.GetString("SelectHazardStatementsByCompetentAuthorityAndLanguage", CultureInfo.InvariantCulture); } }
				/// <summary>
				/// IgnoreCase is left at its default of false, so each key must match the .resx
				/// entry exactly, including case and underscores.
				/// </summary>
				internal static string SelectInvalidProduct_HazardCategory { get { return ResourceManager.GetString("SelectInvalidProduct_HazardCategory", CultureInfo.InvariantCulture); } }
				internal static string SelectInvalidProduct_HazardStatements { get { return ResourceManager.GetString("SelectInvalidProduct_HazardStatements", CultureInfo.InvariantCulture); } }
				internal static string SelectInvalidProduct_HazardSymbol { get { return ResourceManager.GetString("SelectInvalidProduct_HazardSymbol", CultureInfo.InvariantCulture); } }
				internal static string SelectInvalidProduct_SignalWord { get { return ResourceManager.GetString("SelectInvalidProduct_SignalWord", CultureInfo.InvariantCulture); } }
				internal static string SelectProductProductT { get { return ResourceManager.GetString("SelectProductProductT", CultureInfo.InvariantCulture); } }
				internal static string SelectProduct_HazardCategory { get { return ResourceManager.GetString("SelectProduct_HazardCategory", CultureInfo.InvariantCulture); } }
				internal static string SelectProduct_HazardSymbol { get { return ResourceManager.GetString("SelectProduct_HazardSymbol", CultureInfo.InvariantCulture); } }
				internal static string SelectProduct_PrecautionaryStatement { get { return ResourceManager.GetString("SelectProduct_PrecautionaryStatement", CultureInfo.InvariantCulture); } }
				internal static string SelectProduct_SignalWord { get { return ResourceManager.GetString("SelectProduct_SignalWord", CultureInfo.InvariantCulture); } }
				internal static string SelectValidProduct_HazardStatements { get { return ResourceManager.GetString("SelectValidProduct_HazardStatements", CultureInfo.InvariantCulture); } }
				/// <summary>
				/// Adding a statement takes both an entry in Odbc.resx and a property here with the
				/// same key. The properties are internal, so only this assembly can read them.
				/// </summary>
				internal static string UpdateProduct { get { return ResourceManager.GetString("UpdateProduct", CultureInfo.InvariantCulture); } }
				internal static string UpdateProductT { get { return ResourceManager.GetString("UpdateProductT", CultureInfo.InvariantCulture); } }
				internal static string UpdateSupplier { get { return ResourceManager.GetString("UpdateSupplier", CultureInfo.InvariantCulture); } }
			}
		}
	}
}
