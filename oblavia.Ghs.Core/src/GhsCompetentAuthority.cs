/*
 * Holds one competent authority's id, name and regulation texts, and a collection type for lists
 * of them. Equality and hash code come from the Id alone, so the Contains checks in
 * GhsLabel.IsValid and GetInvalidObjects match an authority loaded as a separate instance with the
 * same Id.
 */
namespace oblavia.Ghs.Core {
    /// <summary>
    /// Represents a GHS Competent Authority. Also known as a Transport Mode.
    /// </summary>
    public class GhsCompetentAuthority {

        private int m_Id;

        private string m_Name;

        private string m_RegulationName;

        private string m_RegulationAbbreviation;

        /// <summary>
        /// The unique identifier.
        /// </summary>
        public int Id {
            get { return m_Id; }
            set { m_Id = value; }
        }

        public string Name {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public string RegulationName {
            get { return m_RegulationName; }
            set { m_RegulationName = value; }
        }

        public string RegulationAbbreviation {
            get { return m_RegulationAbbreviation; }
            set { m_RegulationAbbreviation = value; }
        }

        public override string ToString() {
            return m_Name;
        }

        /// <summary>
        /// Any two authorities with the same Id are equal whatever their names; an unset Id is 0,
        /// so all unset ones match each other.
        /// </summary>
        public override bool Equals(object obj) {
            return obj is GhsCompetentAuthority && ((GhsCompetentAuthority)obj).m_Id == m_Id;
        }

        public override int GetHashCode() {
            return m_Id;
        }

    }

    /// <summary>
    /// Represents a collection of competent autorities.
    /// </summary>
    public class GhsCompetentAuthorityCollection : GhsObservableCollection<GhsCompetentAuthority> { }

}
