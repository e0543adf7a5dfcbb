using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace oblavia.Ghs.Core {
    /// <summary>
    /// Defines the precedence rules for determining a label according to the GHS.
    /// </summary>
    public class GhsLabel {

        /// <summary>
        /// Gets/sets the default symbols precedence callback.
        /// </summary>
        public static GhsHazardSymbolPrecedenceCallback DefaultSymbolsPrecedenceCallback {
            get { return s_DefaultSymbolsPrecedenceCallback; }
            set { s_DefaultSymbolsPrecedenceCallback = value; }
        }

        /// <summary>
        /// Used for labels created after it is set. Existing labels keep the callback they were
        /// built with.
        /// </summary>
        private static GhsHazardSymbolPrecedenceCallback s_DefaultSymbolsPrecedenceCallback = GhsPrecedenceRules.SymbolsUN;

        /// <summary>
        /// The ID of the GhsProduct that this derives from, or -1 if none.
        /// </summary>
        public int ProductId {
            get { return m_ProductId; }
            set { m_ProductId = value; }
        }

        /// <summary>
        /// The unique id of the label (if it came from a database).
        /// </summary>
        private int m_ProductId = -1;

        /// <summary>
        /// Is this an advanced label (ie. one that the user manually must choose hazard statements for)?
        /// </summary>
        public bool Advanced {
            get { return m_Advanced; }
        }

        private bool m_Advanced;

        /// <summary>
        /// The trade name, or product name, of the product.
        /// </summary>
        public string ProductName {
            get { return m_ProductName; }
            set { m_ProductName = value; }
        }

        private string m_ProductName;

        /// <summary>
        /// Gets the signal word. ("Danger", "Warning")
        /// </summary>
        public GhsSignalWord SignalWord {
            get { return m_SignalWord; }
            set {
                // Basic labels derive the signal word from their categories, so only an advanced
                // label accepts one directly.
                if (!m_Advanced) throw new InvalidOperationException(DataModelResources.CantModifyPropertyBasicLabel);
                m_SignalWord = value;
            }
        }

        /// <summary>
        /// Gets the hazard statement. ("May be fatal if inhaled. May cause damage
        /// to organ or eyes. May cause sensitization by skin contact")
        /// </summary>
        public string HazardStatement {
            get { return m_HazardStatement; }
            internal set {
                if (!m_Advanced) throw new InvalidOperationException(DataModelResources.CantModifyPropertyBasicLabel);
                m_HazardStatement = value;
            }
        }

        public GhsHazardStatementCollection HazardStatements {
            get { return m_HazardStatements; }
            set {
                if (!m_Advanced) throw new InvalidOperationException(DataModelResources.CantModifyPropertyBasicLabel);
                m_HazardStatements = value;
                m_HazardStatements.CollectionChanged += new GhsObservableCollection<GhsHazardStatement>.GhsCollectionChangedEventHandler(m_HazardStatements_CollectionChanged);
                // Rebuilds the combined statement text from the new list.
                ConstructHazardStatements();
            }
        }
        /// <summary>
        /// The symbols that are in the pictogram. These are automatically
        /// calculated based on the hazard categories of the label.
        /// </summary>
        public GhsHazardSymbolCollection HazardSymbols {
            get { return m_HazardSymbols; }
            set {
                if (!m_Advanced) throw new InvalidOperationException(DataModelResources.CantModifyPropertyBasicLabel);
                m_HazardSymbols = value;
            }
        }

        /// <summary>
        /// Returns null for an advanced label, and assigning is refused then, since an advanced
        /// label keeps statements and symbols chosen by hand rather than derived from categories.
        /// </summary>
        public GhsHazardCategoryCollection HazardCategories {
            get {
                if (m_Advanced)
                    return null;
                else
                    return m_HazardCategories;
            }
            set {
                if (m_Advanced) throw new InvalidOperationException(DataModelResources.CantModifyPropertyAdvLabel);
                // Assigning recomputes the signal word, symbols and statements at once from the
                // new collection, and again on each later edit of it.
                m_HazardCategories = value;
                m_HazardCategories.CollectionChanged += new GhsObservableCollection<GhsHazardCategory>.GhsCollectionChangedEventHandler(m_HazardCategories_CollectionChanged);
                RefreshHazards();
            }
        }

        /// <summary>
        /// Supplemental information not in the standard label.
        /// </summary>
        public string SupplementalInformation {
            get { return m_SupplementalInformation; }
            set { m_SupplementalInformation = value; }
        }

        /// <summary>
        /// Precautionary Measures
        /// </summary>
        public string PrecautionaryMeasures {
            get { return m_PrecautionaryMeasures; }
            set { m_PrecautionaryMeasures = value; }
        }

        /// <summary>
        /// The supplier of the product
        /// </summary>
        public GhsSupplier Supplier {
            get { return m_Supplier; }
            set { m_Supplier = value; }
        }

        // Several different unique identifiers

        public string UNNumber {
            get { return m_UNNumber; }
            set { m_UNNumber = value; }
        }

        public string CASNumber {
            get { return m_CASNumber; }
            set { m_CASNumber = value; }
        }

        public string ECNumber {
            get { return m_ECNumber; }
            set { m_ECNumber = value; }
        }

        public GhsLanguage Language {
            get { return m_Language; }
            set { m_Language = value; }
        }

        public string FirstAidMeasures {
            get { return m_FirstAidMeasures; }
            set { m_FirstAidMeasures = value; }
        }

        public string FireFightingMeasures {
            get { return m_FireFightingMeasures; }
            set { m_FireFightingMeasures = value; }
        }

        public GhsHazardSymbolPrecedenceCallback SymbolsPrecedenceCallback {
            get { return m_PrecedenceCallback; }
            set {
                m_PrecedenceCallback = value;
                // Recomputes the symbols from the categories at once, replacing the current
                // collection even on an advanced label.
                m_HazardSymbols = new GhsHazardSymbolCollection(this, m_PrecedenceCallback(m_HazardCategories));
            }
        }

        private GhsSignalWord m_SignalWord = new GhsSignalWord();

        private GhsSupplier m_Supplier = new GhsSupplier();

        private string m_HazardStatement = string.Empty;

        /// <summary>
        /// Copied from the static default at construction. The constructors taking symbolRules
        /// overwrite it before Clear runs.
        /// </summary>
        private GhsHazardSymbolPrecedenceCallback m_PrecedenceCallback = DefaultSymbolsPrecedenceCallback;

        public GhsLabel() {
            // Every constructor runs Clear, which creates the collections; without it they would
            // stay null.
            Clear();
        }
        public GhsLabel(GhsHazardSymbolPrecedenceCallback symbolRules) {
            m_PrecedenceCallback = symbolRules;
            Clear();
        }
        public GhsLabel(GhsLanguage language) {
            m_Language = language;
            Clear();
        }
        public GhsLabel(GhsLanguage language, GhsHazardSymbolPrecedenceCallback symbolRules) {
            m_Language = language;
            m_PrecedenceCallback = symbolRules;
            Clear();
        }

        /// <summary>
        /// Clears the label, resetting its texts, supplier and hazard collections.
        /// </summary>
        public void Clear() {
            m_ProductName = string.Empty;
            m_SupplementalInformation = string.Empty;
            m_PrecautionaryMeasures = string.Empty;
            m_Supplier = new GhsSupplier();
            // Fresh collections are owned by this label and subscribed here, so edits to them
            // refresh the derived hazards. UN, CAS and EC numbers, language, signal word and the
            // advanced flag are left as they are.
            m_HazardCategories = new GhsHazardCategoryCollection(this);
            m_HazardCategories.CollectionChanged += new GhsObservableCollection<GhsHazardCategory>.GhsCollectionChangedEventHandler(m_HazardCategories_CollectionChanged);
            m_HazardStatements = new GhsHazardStatementCollection(this);
            m_HazardStatements.CollectionChanged += new GhsObservableCollection<GhsHazardStatement>.GhsCollectionChangedEventHandler(m_HazardStatements_CollectionChanged);
            m_HazardSymbols = new GhsHazardSymbolCollection(this);
            m_FirstAidMeasures = string.Empty;
            m_FireFightingMeasures = string.Empty;
        }

        /// <summary>
        /// Only an advanced label's statement list is edited by hand. On a basic label it is
        /// rebuilt from the categories, so there is nothing to refresh.
        /// </summary>
        void m_HazardStatements_CollectionChanged(object sender, GhsCollectionChangedEventArgs<GhsHazardStatement> e) {
            if (m_Advanced)
                ConstructHazardStatements();
        }

        void m_HazardCategories_CollectionChanged(object sender, GhsCollectionChangedEventArgs<GhsHazardCategory> e) {
            RefreshHazards();
        }

        /// <summary>
        /// Basic labels only: signal word, symbols and statement text are all derived from the
        /// categories. Advanced labels keep what the user set.
        /// </summary>
        private void RefreshHazards() {
            if (!Advanced) {
                // Determine the signal word.
                ConstructSignalWord();
                // Now get the list of symbols.
                m_HazardSymbols = new GhsHazardSymbolCollection(this, m_PrecedenceCallback(m_HazardCategories));
                // Finally, the hazard statements.
                ConstructHazardStatements();
            }
        }

        /// <summary>
        /// The highest Precedence wins, and ties keep the first category seen. Categories without a
        /// signal word are skipped, and if none has one the result is null. E.g. precedences 1 and
        /// 2 give the word with 2.
        /// </summary>
        private void ConstructSignalWord() {
            m_SignalWord = null;
            int precedence = -1;
            foreach (GhsHazardCategory category in m_HazardCategories) {
                if (category.SignalWord != null && category.SignalWord.Precedence > precedence) {
                    precedence = category.SignalWord.Precedence;
                    m_SignalWord = category.SignalWord;
                }
            }
        }

        public void ConstructHazardStatements() {
            // The combined text is rebuilt from scratch each time.
            m_HazardStatement = string.Empty;
            if (m_Advanced) {
                foreach (GhsHazardStatement hState in m_HazardStatements)
                    ConstructHazardStatement(hState);
            } else {
                // Built without an owning label so Add is accepted while this label is basic. A
                // statement shared by two categories is added and written twice.
                GhsHazardStatementCollection hsColl = new GhsHazardStatementCollection();
                foreach (GhsHazardCategory category in m_HazardCategories) {
                    if (category.HazardStatement != null) {
                        hsColl.Add(category.HazardStatement);
                        ConstructHazardStatement(category.HazardStatement);
                    }
                }
                // Wrapped in a label-owned collection so outside edits are refused while the label
                // stays basic.
                m_HazardStatements = new GhsHazardStatementCollection(this, hsColl);
                m_HazardStatements.CollectionChanged += new GhsObservableCollection<GhsHazardStatement>.GhsCollectionChangedEventHandler(m_HazardStatements_CollectionChanged);
            }
        }

        /// <summary>
        /// Appends one statement to the combined text. Each &lt;...&gt; filler is replaced by the
        /// matching &lt;...&gt; token of StatementData with a leading space, and the last filler
        /// also gets ". ". Unmatched fillers are dropped, or become ". " if last. E.g. "Causes
        /// damage to&lt;organs&gt;" with data "&lt;the liver&gt;" gives "Causes damage to the
        /// liver. ".
        /// </summary>
        private void ConstructHazardStatement(GhsHazardStatement hState) {
            if (hState != null) {
                if (hState.Statement.Contains("<")) {
                    string fillerReplaced = hState.Statement;
                    MatchCollection fillers = Regex.Matches(hState.Statement, "<[^>]+>");
                    MatchCollection replacements = Regex.Matches(hState.StatementData == null ? string.Empty : hState.StatementData, @"<[^>]+>");
                    for (int i = 0; i < fillers.Count; i++) {
                        if (replacements.Count > i && replacements[i] != null) {
                            // Last item replace w/ final space period.
                            if (i == fillers.Count - 1) {
                                // String.Replace swaps every occurrence, so two identical fillers
                                // are both filled by the first matching token.
                                fillerReplaced = fillerReplaced.Replace(fillers[i].Value,
                        " " + replacements[i].Value.Substring(1, replacements[i].Value.Length - 2) + ". ");
                            } else {
                                fillerReplaced = fillerReplaced.Replace(fillers[i].Value,
                        " " + replacements[i].Value.Substring(1, replacements[i].Value.Length - 2));
                            }
                        } else {
                            // Last item replace w/ final space period.
                            if (i == fillers.Count - 1) {
                                fillerReplaced = fillerReplaced.Replace(fillers[i].Value, ". ");
                            } else {
                                fillerReplaced = fillerReplaced.Replace(fillers[i].Value, string.Empty);
                            }
                        }
                    }
                    m_HazardStatement += fillerReplaced;
                } else {
                    // Statements without fillers are appended with ". " after their text.
                    m_HazardStatement += (hState + ". ");
                }
            }
        }

        /// <summary>
        /// Only acts when the language Id differs (or none is set). Reloads this product's label in
        /// the new language and copies its texts, supplier, signal word, statements and symbols.
        /// ECNumber and the advanced flag stay as they were.
        /// </summary>
        public void SetLanguage(GhsLanguage language, IGhsDatabase ghsDatabase) {
            if (m_Language == null || language.Id != m_Language.Id) {
                GhsLabel newLabel = ghsDatabase.GetGhsLabel(m_ProductId, language);
                m_CASNumber = newLabel.m_CASNumber;
                m_Supplier = newLabel.m_Supplier;
                m_Language = newLabel.m_Language;
                m_PrecautionaryMeasures = newLabel.m_PrecautionaryMeasures;
                m_ProductId = newLabel.m_ProductId;
                m_ProductName = newLabel.m_ProductName;
                m_SignalWord = newLabel.m_SignalWord;
                m_SupplementalInformation = newLabel.m_SupplementalInformation;
                m_UNNumber = newLabel.m_UNNumber;
                m_Language = newLabel.m_Language;

                // Add/remove hazards so they apply; an advanced label's categories cannot change
                for (int i = 0; !newLabel.Advanced && i < m_HazardCategories.Count; i++) {
                    if (!newLabel.m_HazardCategories.Contains(m_HazardCategories[i])) {
                        newLabel.m_HazardCategories.Add(ghsDatabase.GetHazardCategory(m_HazardCategories[i].Id, language));
                    }
                }

                // The new language's items go into collections owned by and wired to this label,
                // as Clear makes them, so later edits refresh this label.
                m_HazardCategories = new GhsHazardCategoryCollection(this, new List<GhsHazardCategory>(newLabel.m_HazardCategories));
                m_HazardCategories.CollectionChanged += new GhsObservableCollection<GhsHazardCategory>.GhsCollectionChangedEventHandler(m_HazardCategories_CollectionChanged);
                m_HazardStatements = new GhsHazardStatementCollection(this, new List<GhsHazardStatement>(newLabel.m_HazardStatements));
                m_HazardStatements.CollectionChanged += new GhsObservableCollection<GhsHazardStatement>.GhsCollectionChangedEventHandler(m_HazardStatements_CollectionChanged);
                m_HazardStatement = newLabel.m_HazardStatement;
                m_HazardSymbols = new GhsHazardSymbolCollection(this, new List<GhsHazardSymbol>(newLabel.m_HazardSymbols));
                m_SignalWord = newLabel.m_SignalWord;
                m_FirstAidMeasures = newLabel.m_FirstAidMeasures;
                m_FireFightingMeasures = newLabel.m_FireFightingMeasures;
            }
        }

        /// <summary>
        /// Returns true when the label is already in the requested mode. Switching to advanced
        /// always succeeds and keeps the current statements and symbols. Switching back to basic
        /// succeeds only if the statements can be rebuilt as categories; on false the label is left
        /// unchanged.
        /// </summary>
        public bool SetAdvanced(bool advanced, IGhsDatabase ghsDatabase) {
            if (advanced == m_Advanced) return true;

            if (advanced) {
                m_Advanced = advanced;
                return true;
            } else {
                // Is every hazard statement itself a hazard category?
                if (m_HazardStatements != null) {
                    foreach (GhsHazardStatement hState in m_HazardStatements) {
                        // Each statement must belong to exactly one hazard category, otherwise the
                        // category it came from is ambiguous or absent.
                        if (ghsDatabase.GetHazardCategoryCount(hState) != 1) {
                            return false;
                        }
                    }
                }

                // Are only one of each hazard class included?
                List<GhsHazardClass> hazardClasses = new List<GhsHazardClass>();
                // No two statements may map to categories of the same hazard class; classes
                // compare by Id.
                GhsHazardCategoryCollection hazardCategories = new GhsHazardCategoryCollection();
                foreach (GhsHazardStatement hState in m_HazardStatements) {
                    hazardCategories.Add(ghsDatabase.GetHazardCategory(hState));
                    if (!hazardClasses.Contains(hazardCategories[hazardCategories.Count - 1].Class)) {
                        hazardClasses.Add(hazardCategories[hazardCategories.Count - 1].Class);
                    } else {
                        return false;
                    }
                }

                m_Advanced = advanced;
                // Categories are rebuilt from the statements, in statement order.
                m_HazardCategories = new GhsHazardCategoryCollection(this, hazardCategories);
                m_HazardCategories.CollectionChanged += new GhsObservableCollection<GhsHazardCategory>.GhsCollectionChangedEventHandler(m_HazardCategories_CollectionChanged);
                return true;
            }
        }

        /// <summary>
        /// Checks to see if the hazards on this label will conform to the competent authority provided.
        /// </summary>
        /// <param name="competentAuthority">The competent authority object to verify.</param>
        /// <returns>True if the label validates, false if not.</returns>
        public bool IsValid(GhsCompetentAuthority competentAuthority) {

            // Basic labels are checked through their categories only, advanced labels through
            // statements, symbols and signal word. A label with nothing on it is valid, and
            // authorities match by Id.
            if (!m_Advanced) {
                // Basic Label
                if (m_HazardCategories.Contains(null)) return false;
                foreach (GhsHazardCategory category in m_HazardCategories) {
                    if (category == null || !category.CompetentAuthorities.Contains(competentAuthority))
                        return false;
                }
            } else {
                // Advanced Label
                foreach (GhsHazardStatement statement in m_HazardStatements) {
                    if (statement == null || !statement.CompetentAuthorities.Contains(competentAuthority))
                        return false;
                }
                foreach (GhsHazardSymbol symbol in m_HazardSymbols) {
                    if (symbol == null || !symbol.CompetentAuthorities.Contains(competentAuthority))
                        return false;
                }
                // A missing signal word, or one with Id -1, is not checked.
                if (m_SignalWord != null && m_SignalWord.Id != -1 && !m_SignalWord.CompetentAuthorities.Contains(competentAuthority))
                    return false;
            }
            return true;
        }
        /// <summary>
        /// Gets an array of invalid items, given the specified competent authority restrictions -- only ones
        /// that aren't already set in the class are stored there.
        /// </summary>
        /// <param name="competentAuthority">The competent authority to validate against.</param>
        /// <returns>An array of items that wouldn't be included for that transport mode.</returns>
        public object[] GetInvalidObjects(GhsCompetentAuthority competentAuthority) {
            // Collects the categories (basic) or the statements, symbols and signal word
            // (advanced) that the authority does not accept. Null categories are included as null
            // entries.
            List<object> invalidObjects = new List<object>();

            if (!m_Advanced) {
                // Basic Label
                foreach (GhsHazardCategory category in m_HazardCategories) {
                    if (category == null)
                        invalidObjects.Add(category);
                }
                foreach (GhsHazardCategory category in m_HazardCategories) {
                    if (category == null || !category.CompetentAuthorities.Contains(competentAuthority))
                        invalidObjects.Add(category);
                }
            } else {
                // Advanced Label
                foreach (GhsHazardStatement statement in m_HazardStatements) {
                    if (!statement.CompetentAuthorities.Contains(competentAuthority))
                        invalidObjects.Add(statement);
                }
                foreach (GhsHazardSymbol symbol in m_HazardSymbols) {
                    if (!symbol.CompetentAuthorities.Contains(competentAuthority))
                        invalidObjects.Add(symbol);
                }
                if (m_SignalWord != null && m_SignalWord.Id != -1 && !m_SignalWord.CompetentAuthorities.Contains(competentAuthority))
                    invalidObjects.Add(m_SignalWord);
            }

            return invalidObjects.ToArray();
        }

        private GhsHazardSymbolCollection m_HazardSymbols;

        private GhsHazardCategoryCollection m_HazardCategories;

        private GhsHazardStatementCollection m_HazardStatements;

        private string m_SupplementalInformation;

        private string m_PrecautionaryMeasures;

        private string m_UNNumber;

        private string m_CASNumber;

        private string m_ECNumber;

        private GhsLanguage m_Language;

        private string m_FirstAidMeasures;

        private string m_FireFightingMeasures;

    }

}
