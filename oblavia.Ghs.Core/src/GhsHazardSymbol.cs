/*
 * Models a hazard symbol holding two SVG images, one for viewing and one for printing, along with
 * the authorities that accept it, plus a label-bound collection of symbols. The symbol owns both
 * images and disposes them when it is disposed. Equality is by Id alone. For a basic label,
 * GhsLabel fills the collection from its precedence callback over the hazard categories, and the
 * collection then refuses direct edits; only an advanced label's symbols can be changed.
 */
using System;
using System.Collections.Generic;

namespace oblavia.Ghs.Core {
    /// <summary>
    /// Defines a hazard symbol.
    /// </summary>
    public class GhsHazardSymbol : IDisposable {
        private int m_Id;
        private string m_Name;
        private SvgImage m_ViewSymbol;
        private SvgImage m_PrintSymbol;
        /// <summary>
        /// Makes Dispose idempotent: a second call does nothing.
        /// </summary>
        private bool m_Disposed;

        private GhsCompetentAuthorityCollection m_CompetentAuthorities = new GhsCompetentAuthorityCollection();

        public int Id {
            get {
                return m_Id;
            }

            set {
                m_Id = value;
            }
        }

        public string Name {
            get {
                return m_Name;
            }

            set {
                m_Name = value;
            }
        }

        public SvgImage ViewSymbol {
            get {
                return m_ViewSymbol;
            }

            set {
                m_ViewSymbol = value;
            }
        }

        public SvgImage PrintSymbol {
            get {
                return m_PrintSymbol;
            }

            set {
                m_PrintSymbol = value;
            }
        }

        /// <summary>
        /// A read-only reference; GhsLabel.IsValid and GetInvalidObjects test it with Contains,
        /// which matches authorities by Id.
        /// </summary>
        public GhsCompetentAuthorityCollection CompetentAuthorities {
            get {
                return m_CompetentAuthorities;
            }
        }

        public override string ToString() {
            return m_Name;
        }

        public override bool Equals(object obj) {
            return obj is GhsHazardSymbol && ((GhsHazardSymbol)obj).m_Id == m_Id;
        }

        public override int GetHashCode() {
            return m_Id;
        }

        /// <summary>
        /// The finalizer passes false, so it only marks the symbol disposed and leaves the images
        /// to their own cleanup.
        /// </summary>
        ~GhsHazardSymbol() {
            Dispose(false);
        }

        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The images are disposed and cleared only on an explicit Dispose call; afterwards
        /// ViewSymbol and PrintSymbol read null. Overrides should call this base version so the
        /// images still get freed.
        /// </summary>
        protected virtual void Dispose(bool disposing) {
            if (!m_Disposed) {
                if (disposing) {
                    // Free other state (managed objects).
                    if (m_PrintSymbol != null) {
                        m_PrintSymbol.Dispose();
                        m_PrintSymbol = null;
                    }
                    if (m_ViewSymbol != null) {
                        m_ViewSymbol.Dispose();
                        m_ViewSymbol = null;
                    }
                }
                m_Disposed = true;
            }
        }
    }

    /// <summary>
    /// Represents a collection of hazard symbols.
    /// </summary>
    public class GhsHazardSymbolCollection : GhsObservableCollection<GhsHazardSymbol> {

        private GhsLabel m_GhsLabel;

        public GhsHazardSymbolCollection() { }

        internal GhsHazardSymbolCollection(GhsLabel ghsLabel) : base() {
            m_GhsLabel = ghsLabel;
        }
        internal GhsHazardSymbolCollection(GhsLabel ghsLabel, IList<GhsHazardSymbol> iList) : base(iList) {
            m_GhsLabel = ghsLabel;
        }

        protected override void InsertItem(int index, GhsHazardSymbol item) {
            // A basic label's symbols come from the precedence rules, so hand edits are blocked
            // unless the label is advanced.
            if (m_GhsLabel != null && !m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionBasicLabel);
            base.InsertItem(index, item);
        }

        protected override void RemoveItem(int index) {
            if (m_GhsLabel != null && !m_GhsLabel.Advanced)
                throw new InvalidOperationException(DataModelResources.CantModifyCollectionBasicLabel);
            base.RemoveItem(index);
        }

        protected override void SetItem(int index, GhsHazardSymbol item) {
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
