/*
 * Holds a language's id and display name, plus a collection type for languages. Equality and hash
 * code use only the Id, and GhsLabel.SetLanguage likewise compares Ids to decide whether to reload
 * a label.
 */
namespace oblavia.Ghs.Core {
    /// <summary>
    /// Represents language details.
    /// </summary>
    public class GhsLanguage {

        private int m_Id;

        private string m_Name;

        public int Id {
            get { return m_Id; }
            set { m_Id = value; }
        }

        public string Name {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public override string ToString() {
            return m_Name;
        }

        public override bool Equals(object obj) {
            return obj is GhsLanguage && ((GhsLanguage)obj).m_Id == m_Id;
        }

        public override int GetHashCode() {
            return m_Id;
        }
    }

    /// <summary>
    /// Represents a Language collection object.
    /// </summary>
    public class GhsLanguageCollection : GhsObservableCollection<GhsLanguage> { }

}
