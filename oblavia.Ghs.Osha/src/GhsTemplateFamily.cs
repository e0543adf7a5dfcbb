/*
 * Groups templates under integer keys and keeps MaxSymbols equal to the largest key held. It wraps
 * a private Dictionary and exposes it through IDictionary. Add and the indexer setter point each
 * stored template's Family back at this family. Remove clears that Family and rescans the keys
 * when the removed key was the maximum. MaxSymbols also has a public setter, so it holds the
 * largest key only until a caller overwrites it.
 */
using System;
using System.Collections.Generic;
using EditModule;
using oblavia.Ghs.Core;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Resources;

namespace oblavia.Ghs.Osha {
    internal class GhsTemplateFamily:IDictionary<int, GhsTemplate> {
        #region Protected Fields
            /// <summary>
            /// Add and the indexer raise this value, Remove rescans when the maximum key goes, and
            /// Clear resets it to 0; for example, keys 1, 2 and 4 give 4, and removing 4 gives 2.
            /// </summary>
            protected int m_MaxSymbols;
            protected float m_Width;
            protected float m_Height;
        #endregion

        #region Public properties
            /// <summary>
            /// Unique name. Prefix a name with an underscore to denote a user template, ie. _User/foo.
            /// </summary>
            public string Name {
                get { return m_Name; }
                set { m_Name = value; }
            }

            /// <summary>
            /// Maximum number of hazard symbols guaranteed to fit.
            /// </summary>
            public int MaxSymbols {
                get { return m_MaxSymbols; }
                set { m_MaxSymbols = value; }
            }

            public float Width {
                get { return m_Width; }
                set { m_Width = value; }
            }

            public float Height {
                get { return m_Height; }
                set { m_Height = value; }
            }
        #endregion

        #region Protected fields
            protected string m_Name = string.Empty;
            protected Dictionary<int, GhsTemplate> m_Templates =
                new Dictionary<int, GhsTemplate>();
        #endregion

        public GhsTemplateFamily() { }
        public GhsTemplateFamily(string name) {
            m_Name = name;
        }
        public GhsTemplateFamily(string name, float width, float height) {
            m_Name = name;
            m_Width = width;
            m_Height = height;
        }

        /// <summary>
        /// The rescan starts from 0, so an empty family or one holding only negative keys yields 0.
        /// </summary>
        protected void FindMaximumIndex() {
            m_MaxSymbols = 0;
            foreach (KeyValuePair<int, GhsTemplate> pair in m_Templates) {
                if (pair.Key > m_MaxSymbols) {
                    m_MaxSymbols = pair.Key;                    
                }
            }
        }

        #region Public methods
            /// <summary>
            /// Family is assigned before the insert; a null value throws NullReferenceException
            /// there, and a key already present makes Dictionary.Add throw ArgumentException.
            /// </summary>
            public void Add(int key, GhsTemplate value) {
                value.Family = this;
                m_Templates.Add(key, value);

                if (key > m_MaxSymbols) {
                    m_MaxSymbols = key;
                }
            }

            public bool ContainsKey(int key) {
                return m_Templates.ContainsKey(key);
            }

            public ICollection<int> Keys {
                get { return m_Templates.Keys; }
            }

            /// <summary>
            /// Family is cleared only for a key that is present, but the rescan runs whenever the
            /// key equals MaxSymbols; for keys {1, 3}, Remove(3) returns true and leaves MaxSymbols
            /// at 1.
            /// </summary>
            public bool Remove(int key) {
                if (m_Templates.ContainsKey(key)) {
                    m_Templates[key].Family = null;
                }
                bool success = m_Templates.Remove(key);
                
                if (key == m_MaxSymbols) {
                    FindMaximumIndex();
                }

                return success;
            }

            public bool TryGetValue(int key, out GhsTemplate value) {
                return m_Templates.TryGetValue(key, out value);
            }

            public ICollection<GhsTemplate> Values {
                get { return m_Templates.Values; }
            }

            /// <summary>
            /// Reading a key that is not present throws KeyNotFoundException from the underlying
            /// dictionary.
            /// </summary>
            public GhsTemplate this[int key] {
                get {
                    return m_Templates[key];
                }
                // The indexer setter raises MaxSymbols for a new larger key, but it leaves
                // the replaced template's Family unchanged.
                set {
                    value.Family = this;
                    m_Templates[key] = value;

                    if (key > m_MaxSymbols) {
                        m_MaxSymbols = key;
                    }
                }
            }

            /// <summary>
            /// Mirrors Add(int, GhsTemplate), so the Family assignment, the duplicate-key exception
            /// and the MaxSymbols update behave the same way.
            /// </summary>
            public void Add(KeyValuePair<int, GhsTemplate> item) {
                item.Value.Family = this;
                m_Templates.Add(item.Key, item.Value);

                if (item.Key > m_MaxSymbols) {
                    m_MaxSymbols = item.Key;                    
                }
            }

            /// <summary>
            /// Setting MaxSymbols to 0 gives the same result a rescan of an empty dictionary would.
            /// </summary>
            public void Clear() {
                m_Templates.Clear();
                m_MaxSymbols = 0;
            }

            /// <summary>
            /// GhsTemplate declares no equality operator, so a pair matches only when it holds the
            /// very instance stored under that key.
            /// </summary>
            public bool Contains(KeyValuePair<int, GhsTemplate> item) {
                return m_Templates.ContainsKey(item.Key) &&
                       m_Templates[item.Key] == item.Value;
            }

            /// <summary>
            /// Pairs are copied in dictionary enumeration order starting at arrayIndex, and
            /// Array.Copy throws if the array has fewer than Count slots from that point.
            /// </summary>
            public void CopyTo(KeyValuePair<int, GhsTemplate>[] array, int arrayIndex) {
                List<KeyValuePair<int, GhsTemplate>> buffer = new List<KeyValuePair<int, GhsTemplate>>();

                foreach (KeyValuePair<int, GhsTemplate> currentPair in m_Templates) {
                    buffer.Add(currentPair);
                }

                Array.Copy(buffer.ToArray(), 0, array, arrayIndex, m_Templates.Count);
            }

            public int Count {
                get { return m_Templates.Count; }
            }

            public bool IsReadOnly {
                get { return false; }
            }

            /// <summary>
            /// Only item.Key is used and item.Value is never compared, so a pair with a matching
            /// key removes the stored template even when it holds a different template.
            /// </summary>
            public bool Remove(KeyValuePair<int, GhsTemplate> item) {
                if (m_Templates.ContainsKey(item.Key)) {
                    m_Templates[item.Key].Family = null;
                }
                bool success = m_Templates.Remove(item.Key);

                if (item.Key == m_MaxSymbols) {
                    FindMaximumIndex();
                }

                return success;
            }

            #region Interface IEnumerable{KeyValuePair<int, GhsTemplate>} methods
                /// <summary>
                /// The dictionary's own enumerator is returned, so adding or removing templates
                /// during a foreach throws InvalidOperationException.
                /// </summary>
                public IEnumerator<KeyValuePair<int, GhsTemplate>> GetEnumerator() {
                    return m_Templates.GetEnumerator();
                }
            #endregion

            #region Interface IEnumerable methods
                System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                    return m_Templates.GetEnumerator();
                }
            #endregion
        #endregion
    }
}
