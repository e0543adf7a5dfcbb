namespace oblavia.Ghs.Core {
    /// <summary>
    /// Defines a GHS Precautionary Statement
    /// </summary>
    public class GhsPrecautionaryStatement {

        /// <summary>
        /// A unique identifier for this GhsPrecautionaryStatement object.
        /// </summary>
        public int Id {
            get { return m_Id; }
            set { m_Id = value; }
        }

        /// <summary>
        /// -1 until assigned from the database. Equals and GetHashCode use only this Id, so unsaved
        /// statements all compare equal and hash alike.
        /// </summary>
        private int m_Id = -1;

        /// <summary>
        /// A short code that uniquely represents a statement in a given language.
        /// </summary>
        public string Code {
            get { return m_Code; }
            set { m_Code = value; }
        }

        /// <summary>
        /// The full precautionary statement (ie. "Do not eat, drink or smoke when using this
        /// product.")
        /// </summary>
        public string Statement {
            get { return m_Statement; }
            set { m_Statement = value; }
        }

        private string m_Code;

        private string m_Statement;

        private GhsCompetentAuthorityCollection m_CompetentAuthorities = new GhsCompetentAuthorityCollection();

        /// <summary>
        /// Read-only reference; the authorities are edited in place, as for the other GHS types.
        /// </summary>
        public GhsCompetentAuthorityCollection CompetentAuthorities {
            get { return m_CompetentAuthorities; }
        }

        public override string ToString() {
            return m_Statement;
        }

        public override bool Equals(object obj) {
            return obj is GhsPrecautionaryStatement && ((GhsPrecautionaryStatement)obj).m_Id == m_Id;
        }

        public override int GetHashCode() {
            return m_Id;
        }

    }

    /// <summary>
    /// Represents a collection of precautionary statements.
    /// </summary>
    public class GhsPrecautionaryStatementCollection : GhsObservableCollection<GhsPrecautionaryStatement> { }

}
