using System;
using System.Collections.Generic;
using System.Data;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// A GHS database, whatever engine holds it (SQLite, SQL CE, ODBC). GhsDatabase.GetDatabase
	/// hands one out; the modules and dialogs work only through this interface.
	/// </summary>
	public interface IGhsDatabase : IDisposable
	{
		string DatabasePath { get; set; }
		GhsCompetentAuthority CompetentAuthority { get; set; }
		bool VerifySchema();
		int SaveLabel(GhsLabel label);
		int SaveSupplier(GhsSupplier supplier);
		DataTable GetProducts();
		DataTable GetStrings(GhsLanguage language);
		GhsPrecautionaryStatement GetPrecautionaryStatement(int precautionaryStatementId, GhsLanguage language);
		GhsPrecautionaryStatementCollection GetPrecautionaryStatements(GhsLanguage language);
		GhsHazardStatement GetHazardStatement(long? hazardStatementId, GhsLanguage language);
		GhsHazardStatementCollection GetHazardStatements(GhsLanguage language);
		GhsLabel GetGhsLabel(int productId, GhsLanguage language);
		GhsLanguageCollection GetLanguages();
		GhsCompetentAuthorityCollection GetCompetentAuthorities();
		GhsCompetentAuthority GetCompetentAuthority(string name);
		GhsHazardClass GetHazardClass(int hazardClassId, GhsLanguage language);
		GhsHazardClassCollection GetHazardClasses(GhsLanguage language);
		GhsHazardCategoryCollection GetHazardCategories(GhsHazardClass hClass);
		GhsHazardCategory GetHazardCategory(int hazardCategoryId, GhsLanguage language);
		GhsHazardCategory GetHazardCategory(GhsHazardStatement statement);
		GhsSupplierCollection GetSuppliers();
		GhsSignalWord GetSignalWord(long? signalWordId, GhsLanguage language);
		GhsSignalWordCollection GetSignalWords(GhsLanguage language);
		int GetHazardCategoryCount(GhsHazardStatement statement);
		GhsHazardSymbol GetHazardSymbol(int hazardSymbolId);
		GhsHazardSymbolCollection GetHazardSymbols();
		List<string> IsPrecautionaryStatementDefined(GhsLabel label);
		List<string> IsSupplementalInformationDefined(GhsLabel label);
		bool DeleteProduct(int productId);
		bool DeleteSupplier(int supplierId);
	}

	/// <summary>
	/// Picks a basic label's hazard symbols from its hazard categories (GhsPrecedenceRules.SymbolsUN
	/// or a module's own rules).
	/// </summary>
	public delegate GhsHazardSymbolCollection GhsHazardSymbolPrecedenceCallback(GhsHazardCategoryCollection categories);
}
