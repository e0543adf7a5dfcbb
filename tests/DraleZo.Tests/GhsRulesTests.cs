/*
 * Checks GHS labelling rules end to end against a new SQLite database for each test. Each test
 * builds a label from hazard category ids, then reads what the label derives from them: the signal
 * word, the symbols, the statement text, or its validity under an authority. Many tests save the
 * label and reload it through the database first. The constructor creates the database file, opens
 * it, verifies its schema, selects OSHA as the competent authority and picks English, which every
 * helper uses. Dispose closes the database and deletes its file; xUnit builds a new instance per
 * test, so no two tests share a file.
 */
using System;
using System.IO;
using System.Linq;
using oblavia.Ghs.Core;
using Xunit;

namespace DraleZo.Tests
{
    /// <summary>
    /// The GHS rules the labels rest on, on a database that SqliteGhsDatabase.CreateGhsDatabase
    /// makes in a temporary folder (category ids are those of the shipped data set).
    /// </summary>
    public class GhsRulesTests : IDisposable
    {
        /// <summary>
        /// Ids handed to GetHazardCategory through Basic; a wrong value would load another category
        /// and fail the assertions on codes or symbols instead of here.
        /// </summary>
        private const int FlammableCat2 = 4, FlammableCat3 = 5, ToxicOral3 = 7, SkinCorrosion1A = 9, EyeIrritation2A = 12, RespiratorySensitization1 = 13, OrgansCat1 = 15, Drowsiness = 16, Aquatic1 = 17;
        /// <summary>
        /// A new Guid per instance gives each test its own database file, so rows saved by one test
        /// never show up in another.
        /// </summary>
        private readonly string m_Db = Path.Combine(Path.GetTempPath(), "ghs-rules-" + Guid.NewGuid().ToString("N") + ".db");
        private readonly IGhsDatabase m_Ghs;
        private readonly GhsLanguage m_English;

        public GhsRulesTests()
        {
            // CreateGhsDatabase reports whether the file was made; the assert stops the test
            // before GetDatabase tries to open a missing or partial file.
            Assert.True(SqliteGhsDatabase.CreateGhsDatabase(m_Db));
            m_Ghs = GhsDatabase.GetDatabase(m_Db);
            // The path is also assigned on the returned object before the schema check runs
            // against that same file.
            m_Ghs.DatabasePath = m_Db;
            Assert.True(m_Ghs.VerifySchema());
            // Labels are judged and reloaded against this authority; the OSHA/EU test depends on
            // OSHA being the current one when it reloads its saved label.
            m_Ghs.CompetentAuthority = m_Ghs.GetCompetentAuthority("OSHA");
            // Single throws unless exactly one language is named English, so a changed data set
            // fails in setup rather than deep inside a test.
            m_English = m_Ghs.GetLanguages().Single(l => l.Name == "English");
        }

        /// <summary>
        /// Builds an unsaved basic label with UN symbol precedence and a freshly saved supplier.
        /// Categories are added in the order given, and the symbol tests rely on that order being
        /// kept. A call with no ids gives a label with no categories.
        /// </summary>
        private GhsLabel Basic(params int[] categories)
        {
            GhsLabel label = new GhsLabel(m_English, GhsPrecedenceRules.SymbolsUN) { ProductName = "Sample", Supplier = Supplier() };
            foreach (int id in categories)
                label.HazardCategories.Add(m_Ghs.GetHazardCategory(id, m_English));
            return label;
        }

        private GhsSupplier Supplier()
        {
            // A new supplier row is saved on every call, and the id SaveSupplier returns is kept
            // on the object so the label carries a stored supplier.
            GhsSupplier supplier = new GhsSupplier { Name = "Sample Chemicals Inc." };
            supplier.Id = m_Ghs.SaveSupplier(supplier);
            return supplier;
        }

        [Fact]
        public void TheHighestSignalWordOfTheCategoriesWins()
        {
            // Flammable 3 and drowsiness both give Warning; adding acute oral toxicity 3 raises
            // the label to Danger, so the strongest word of all categories is used.
            Assert.Equal("Warning", Basic(FlammableCat3, Drowsiness).SignalWord.SignalWord);
            Assert.Equal("Danger", Basic(FlammableCat3, ToxicOral3, Drowsiness).SignalWord.SignalWord);
        }

        [Fact]
        public void CorrosionAndSkullSymbolsDropTheExclamationMark()
        {
            // Flammable 2 with eye irritation 2A keeps both symbols, listed in the order the
            // categories were added.
            Assert.Equal(new[] { "Flammable", "Exclamation" }, Basic(FlammableCat2, EyeIrritation2A).HazardSymbols.Select(s => s.Name));
            // The corrosion symbol replaces the exclamation mark of eye irritation, in either order.
            Assert.Equal(new[] { "Corrosive" }, Basic(EyeIrritation2A, SkinCorrosion1A).HazardSymbols.Select(s => s.Name));
            Assert.Equal(new[] { "Corrosive" }, Basic(SkinCorrosion1A, EyeIrritation2A).HazardSymbols.Select(s => s.Name));
            // So does the health hazard of respiratory sensitization.
            Assert.Equal(new[] { "Health" }, Basic(EyeIrritation2A, RespiratorySensitization1).HazardSymbols.Select(s => s.Name));
            Assert.Equal(new[] { "Health" }, Basic(RespiratorySensitization1, EyeIrritation2A).HazardSymbols.Select(s => s.Name));
            // The skull replaces every exclamation mark.
            Assert.Equal(new[] { "Exclamation" }, Basic(Drowsiness).HazardSymbols.Select(s => s.Name));
            // Drowsiness alone shows the exclamation mark; once oral toxicity 3 brings the skull,
            // only the skull is left.
            Assert.Equal(new[] { "Skull" }, Basic(Drowsiness, ToxicOral3).HazardSymbols.Select(s => s.Name));
        }

        [Fact]
        public void ALabelIsValidOnlyForAnAuthorityThatAdoptsAllItsElements()
        {
            GhsLabel label = Basic(FlammableCat2, Aquatic1);
            GhsCompetentAuthority osha = m_Ghs.GetCompetentAuthority("OSHA"), eu = m_Ghs.GetCompetentAuthority("EU");
            // Flammable 2 with aquatic acute 1 is refused by OSHA and accepted by the EU.
            Assert.False(label.IsValid(osha));
            Assert.True(label.IsValid(eu));
            // GetInvalidObjects returns the offending elements; the aquatic category is picked out
            // by its statement code H400.
            Assert.Contains(label.GetInvalidObjects(osha).OfType<GhsHazardCategory>(), c => c.HazardStatement.Code == "H400");
            // Loaded under OSHA, the saved label shows the category OSHA does not adopt.
            int id = m_Ghs.SaveLabel(label);
            // Of the two saved categories only H400 comes back, so the flammable category is not
            // part of what reloads here.
            Assert.Equal(new[] { "H400" }, m_Ghs.GetGhsLabel(id, m_English).HazardCategories.Select(c => c.HazardStatement.Code));
        }

        [Fact]
        public void ABasicLabelReloadsWithItsCategoriesAndFilledInStatementText()
        {
            GhsLabel label = Basic(FlammableCat2, OrgansCat1);
            // StatementData fills the organ placeholder of H370; the expected text shows the angle
            // brackets dropped and each statement ending in a space.
            label.HazardCategories[1].HazardStatement.StatementData = "<liver, kidneys>";
            int id = m_Ghs.SaveLabel(label);
            GhsLabel reloaded = m_Ghs.GetGhsLabel(id, m_English);
            Assert.False(reloaded.Advanced);
            Assert.Equal(new[] { "H225", "H370" }, reloaded.HazardCategories.Select(c => c.HazardStatement.Code));
            Assert.Equal("Danger", reloaded.SignalWord.SignalWord);
            Assert.Equal("Highly flammable liquid and vapour. Causes damage to organs liver, kidneys. ", reloaded.HazardStatement);
        }

        [Fact]
        public void AnAdvancedLabelReloadsWithTheStatementsSymbolsAndSignalWordChosenForIt()
        {
            GhsLabel label = Basic();
            // SetAdvanced returns true when the switch succeeds. From then on the signal word,
            // statements and symbols are chosen by hand, and this label has no categories to
            // derive them from.
            Assert.True(label.SetAdvanced(true, m_Ghs));
            label.SignalWord = m_Ghs.GetSignalWords(m_English).Single(w => w.SignalWord == "Warning");
            label.HazardStatements.Add(m_Ghs.GetHazardStatements(m_English).Single(s => s.Code == "H336"));
            label.HazardSymbols.Add(m_Ghs.GetHazardSymbols().Single(s => s.Name == "Health"));
            int id = m_Ghs.SaveLabel(label);
            GhsLabel reloaded = m_Ghs.GetGhsLabel(id, m_English);
            // The round trip keeps the advanced flag and every hand-chosen element.
            Assert.True(reloaded.Advanced);
            Assert.Equal("Warning", reloaded.SignalWord.SignalWord);
            Assert.Equal(new[] { "H336" }, reloaded.HazardStatements.Select(s => s.Code));
            Assert.Equal(new[] { "Health" }, reloaded.HazardSymbols.Select(s => s.Name));
        }

        [Fact]
        public void ChangingTheLanguageKeepsTheLabelsOwnCollections()
        {
            int id = m_Ghs.SaveLabel(Basic(FlammableCat2));
            GhsLabel label = m_Ghs.GetGhsLabel(id, m_English);
            // Switching to Spanish re-reads the signal word and statement text of the label's own
            // category in that language.
            label.SetLanguage(m_Ghs.GetLanguages().Single(l => l.Name == "Español"), m_Ghs);
            Assert.Equal("Peligro", label.SignalWord.SignalWord);
            Assert.Equal("Líquido y vapores muy inflamables. ", label.HazardStatement);
            // Categories added after the change refresh this label.
            label.HazardCategories.Add(m_Ghs.GetHazardCategory(ToxicOral3, label.Language));
            Assert.Equal(new[] { "Flammable", "Skull" }, label.HazardSymbols.Select(s => s.Name));
            Assert.True(label.SetAdvanced(true, m_Ghs));
            label.HazardSymbols.Add(m_Ghs.GetHazardSymbols().Single(s => s.Name == "Health"));
            // Flammable and Skull from the categories plus the hand-added Health symbol make
            // three.
            Assert.Equal(3, label.HazardSymbols.Count);
            // So do statements added after a basic label turns advanced, and categories added
            // after it turns basic again.
            GhsLabel switched = Basic(FlammableCat2);
            Assert.True(switched.SetAdvanced(true, m_Ghs));
            switched.HazardStatements.Add(m_Ghs.GetHazardStatements(m_English).Single(s => s.Code == "H336"));
            Assert.EndsWith("drowsiness or dizziness. ", switched.HazardStatement);
            // Turning the label basic again must still track categories added afterwards, as the
            // symbol check below shows.
            Assert.True(switched.SetAdvanced(false, m_Ghs));
            switched.HazardCategories.Add(m_Ghs.GetHazardCategory(ToxicOral3, m_English));
            Assert.Equal(new[] { "Flammable", "Skull" }, switched.HazardSymbols.Select(s => s.Name));
            // So do categories added to a collection assigned through the property.
            GhsLabel assigned = Basic();
            // A collection assigned through the setter must be tracked as well; the Skull symbol
            // shows that additions to the new collection reach the label.
            assigned.HazardCategories = new GhsHazardCategoryCollection();
            assigned.HazardCategories.Add(m_Ghs.GetHazardCategory(ToxicOral3, m_English));
            Assert.Equal(new[] { "Skull" }, assigned.HazardSymbols.Select(s => s.Name));
            // A label turned advanced with no signal word among its categories is checked too.
            assigned.HazardCategories.Clear();
            Assert.True(assigned.SetAdvanced(true, m_Ghs));
            // With no categories and no signal word, the advanced label reports nothing invalid
            // under the EU.
            Assert.Empty(assigned.GetInvalidObjects(m_Ghs.GetCompetentAuthority("EU")));
        }

        public void Dispose()
        {
            // The database is disposed before its file is deleted.
            m_Ghs.Dispose();
            File.Delete(m_Db);
        }
    }
}
