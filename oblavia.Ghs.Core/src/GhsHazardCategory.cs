/*
 * Models a hazard category, which ties a hazard class to the signal word, symbols and hazard
 * statement that a basic GhsLabel derives from it, plus a collection that controls when it may be
 * edited. GhsLabel builds its signal word, pictogram and statement text from the categories in its
 * collection and recomputes them on each change. Category equality is by Id, so list lookups treat
 * reloaded copies as the same item. A collection created with a label refuses any insert, remove,
 * replace or clear while that label is advanced; one created without a label accepts all edits.
 */
using System;
using System.Collections.Generic;

namespace oblavia.Ghs.Core {
    /// <summary>
    /// Represents a GHS hazard category.
    /// </summary>
    public class GhsHazardCategory {

        private GhsHazardClass m_Class;

        private GhsLanguage m_Language;

        private string m_Name;

        private GhsHazardSymbolCollection m_Symbols;

        private GhsSignalWord m_SignalWord;

        private GhsHazardStatement m_HazardStatement;

        internal int Id {
            get { return m_Id; }
            set { m_Id = value; }
        }

        /// <summary>
        /// Starts at -1 until set, so all categories without an Id compare equal to each other.
        /// </summary>
        private int m_Id = -1;

        private string m_Tag;

        private GhsCompetentAuthorityCollection m_CompetentAuthorities = new GhsCompetentAuthorityCollection();

        public GhsHazardClass Class {
            get { return m_Class; }
            set { m_Class = value; }
        }

        public GhsLanguage Language {
            get { return m_Language; }
            internal set { m_Language = value; }
        }

        public string Name {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public GhsHazardSymbolCollection Symbols {
            get { return m_Symbols; }
        }

        public GhsSignalWord SignalWord {
            get { return m_SignalWord; }
            set { m_SignalWord = value; }
        }

        public GhsHazardStatement HazardStatement {
            get { return m_HazardStatement; }
            set { m_HazardStatement = value; }
        }

        /// <summary>
        /// Used to find the hazard's entry in the EditorConfiguration, which contains the title and position.
        /// </summary>
        public string Tag {
            // Built once from Class.Id and Id and then cached, so later changes to Class or Id do
            // not change it; for Class.Id 3 and Id 7 it is "3.7". Class must be set before the
            // first read.
            get {
                if (string.IsNullOrEmpty(m_Tag)) {
                    m_Tag = string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}.{1}",
                        Class.Id.ToString(System.Globalization.CultureInfo.InvariantCulture), Id);
                }
                return m_Tag;
            }
        }

        public GhsCompetentAuthorityCollection CompetentAuthorities {
            get { return m_CompetentAuthorities; }
        }

        public GhsHazardCategory() {
            m_Symbols = new GhsHazardSymbolCollection();
        }

        public override string ToString() {
            return m_Name;
        }

        public override bool Equals(object obj) {
            return obj is GhsHazardCategory && ((GhsHazardCategory)obj).m_Id == m_Id;
        }

        public override int GetHashCode() {
            return m_Id;
        }

    }

    /// <summary>
    /// Represents a collection of hazard categories.
    /// </summary>
    public class GhsHazardCategoryCollection : GhsObservableCollection<GhsHazardCategory> {

        /// <summary>
        /// The owning label, or null for a standalone collection, which then applies no edit
        /// checks.
        /// </summary>
        private GhsLabel m_GhsLabel;

        public GhsHazardCategoryCollection() { }

        internal GhsHazardCategoryCollection(GhsLabel ghsLabel) : base() {
            m_GhsLabel = ghsLabel;
        }

        internal GhsHazardCategoryCollection(GhsLabel ghsLabel, IList<GhsHazardCategory> list)
            : base(list) {
            m_GhsLabel = ghsLabel;
        }

        protected override void InsertItem(int index, GhsHazardCategory item) {
            // The same check guards all four edit paths, so a category list cannot change while
            // its label is advanced.
            if (m_GhsLabel != null && m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionAdvLabel);
            base.InsertItem(index, item);
        }

        protected override void RemoveItem(int index) {
            if (m_GhsLabel != null && m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionAdvLabel);
            base.RemoveItem(index);
        }

        protected override void SetItem(int index, GhsHazardCategory item) {
            if (m_GhsLabel != null && m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionAdvLabel);
            base.SetItem(index, item);
        }

        protected override void ClearItems() {
            if (m_GhsLabel != null && m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionAdvLabel);
            base.ClearItems();
        }

    }

}
