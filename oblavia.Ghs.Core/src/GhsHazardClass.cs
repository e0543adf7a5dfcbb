using System;

namespace oblavia.Ghs.Core {
    /// <summary>
    /// Represents a GHS hazard class.
    /// </summary>
    public class GhsHazardClass {

        /// <summary>
        /// -1 until assigned from the database. Id alone drives Equals and GetHashCode, so
        /// unassigned classes are all equal. GhsLabel.SetAdvanced relies on this equality to reject
        /// two categories of the same class.
        /// </summary>
        private int m_Id = -1;

        private GhsLanguage m_Language;

        private string m_Name;

        /// <summary>
        /// Type of class (ie, Physical Hazards, Environmental Hazards)
        /// </summary>
        private string m_Type;

        /// <summary>
        /// Associated code to the class (ie, P2, P3, E1, E2)
        /// </summary>
        private string m_Code;

        private GhsCompetentAuthorityCollection m_CompetentAuthorities = new GhsCompetentAuthorityCollection();

        /// <summary>
        /// The unique identifier of this hazard class.
        /// </summary>
        public int Id {
            get { return m_Id; }
            set { m_Id = value; }
        }

        /// <summary>
        /// The language of this class.
        /// </summary>
        public GhsLanguage Language {
            get { return m_Language; }
            internal set { m_Language = value; }
        }

        public string Name {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public string Type {
            get { return m_Type; }
            set { m_Type = value; }
        }

        public string Code {
            get { return m_Code; }
            set { m_Code = value; }
        }

        /// <summary>
        /// Unlike the other GHS types, this collection can be replaced through the setter, so
        /// callers holding the old instance will not see later changes.
        /// </summary>
        public GhsCompetentAuthorityCollection CompetentAuthorities {
            get { return m_CompetentAuthorities; }
            set { m_CompetentAuthorities = value; }
        }

        public override string ToString() {
            return m_Name;
        }

        public override bool Equals(object obj) {
            return obj is GhsHazardClass && ((GhsHazardClass)obj).m_Id == m_Id;
        }

        public override int GetHashCode() {
            return m_Id;
        }
    }

    /// <summary>
    /// Represents a collection of hazard classes.
    /// </summary>
    public class GhsHazardClassCollection : GhsObservableCollection<GhsHazardClass> { }

}
