/*
 * Models a hazard statement with its code, text and filler data, plus a collection of statements
 * bound to a label. GhsLabel appends each statement's text to its combined hazard statement,
 * replacing each <...> placeholder in Statement with the matching <...> item from StatementData,
 * in order. Equality is by Id alone. A collection created with a label allows edits only while
 * that label is advanced; for a basic label, GhsLabel rebuilds the list from the categories
 * instead.
 */
using System;
using System.Collections.Generic;

namespace oblavia.Ghs.Core {
    /// <summary>
    /// Defines a hazard statement.
    /// </summary>
    public class GhsHazardStatement {

        /// <summary>
        /// No initializer, so an unset Id is 0 and all such statements compare equal.
        /// </summary>
        private int m_Id;

        private GhsLanguage m_Language;

        private string m_Code;

        private string m_Statement;

        /// <summary>
        /// Holds the &lt;...&gt; values that fill Statement's placeholders in order; with Statement
        /// "Causes &lt;organ&gt;" and data "&lt;eyes&gt;", the label text becomes "Causes  eyes. ".
        /// </summary>
        private string m_StatementData;

        private GhsCompetentAuthorityCollection m_CompetentAuthorities = new GhsCompetentAuthorityCollection();

        public int Id {
            get { return m_Id; }
            set { m_Id = value; }
        }

        public GhsLanguage Language {
            get { return m_Language; }
            set { m_Language = value; }
        }

        public string Code {
            get { return m_Code; }
            set { m_Code = value; }
        }

        public string Statement {
            get { return m_Statement; }
            set { m_Statement = value; }
        }

        public string StatementData {
            get { return m_StatementData; }
            set { m_StatementData = value; }
        }

        public GhsCompetentAuthorityCollection CompetentAuthorities {
            get { return m_CompetentAuthorities; }
        }

        /// <summary>
        /// GhsLabel appends this value plus ". " when Statement has no placeholder.
        /// </summary>
        public override string ToString() {
            return m_Statement;
        }

        public override bool Equals(object obj) {
            return obj is GhsHazardStatement && ((GhsHazardStatement)obj).m_Id == m_Id;
        }

        public override int GetHashCode() {
            return m_Id;
        }
    }

    /// <summary>
    /// Represents a collection of hazard statements.
    /// </summary>
    public class GhsHazardStatementCollection : GhsObservableCollection<GhsHazardStatement> {

        private GhsLabel m_GhsLabel;

        public GhsHazardStatementCollection() { }

        internal GhsHazardStatementCollection(GhsLabel ghsLabel) : base() {
            m_GhsLabel = ghsLabel;
        }
        internal GhsHazardStatementCollection(GhsLabel ghsLabel, IList<GhsHazardStatement> list)
            : base(list) {
            m_GhsLabel = ghsLabel;
        }

        protected override void InsertItem(int index, GhsHazardStatement item) {
            // This is the reverse of the category collection's check: statements are editable only
            // on advanced labels.
            if (m_GhsLabel != null && !m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionBasicLabel);
            base.InsertItem(index, item);
        }

        protected override void RemoveItem(int index) {
            if (m_GhsLabel != null && !m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionBasicLabel);
            base.RemoveItem(index);
        }

        protected override void SetItem(int index, GhsHazardStatement item) {
            if (m_GhsLabel != null && !m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionBasicLabel);
            base.SetItem(index, item);
        }

        protected override void ClearItems() {
            if (m_GhsLabel != null && !m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionBasicLabel);
            base.ClearItems();
        }

    }

}
