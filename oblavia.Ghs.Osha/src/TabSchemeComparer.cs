/*
 * Orders Windows Forms controls by screen position for non-generic sorts, either row by row or
 * column by column, depending on the TabScheme passed to the constructor.
 */
using System;
using System.Collections;

namespace oblavia.Ghs.Osha {
    /// <summary>
    /// Set up to sort controls.
    /// </summary>
    class TabSchemeComparer : IComparer {
        private TabScheme m_ComparisonScheme;

        public TabSchemeComparer(TabScheme scheme) {
            m_ComparisonScheme = scheme;
        }

        /// <summary>
        /// Arguments that are not controls compare equal, and so does every pair under
        /// TabScheme.None. AcrossFirst compares Top and then Left; any other scheme compares Left
        /// and then Top. For example, a control at (Left 10, Top 50) precedes one at (Left 20, Top
        /// 0) column-wise but follows it across.
        /// </summary>
        public int Compare(object x, object y) {
            System.Windows.Forms.Control c1 = x as System.Windows.Forms.Control;
            System.Windows.Forms.Control c2 = y as System.Windows.Forms.Control;

            if ((null == c1) || (null == c2))
                return 0;
            if (TabScheme.None == m_ComparisonScheme)
                return 0;

            if (TabScheme.AcrossFirst == m_ComparisonScheme) {
                if (c1.Top < c2.Top)
                    return -1;
                else if (c1.Top > c2.Top)
                    return 1;
                else
                    return c1.Left.CompareTo(c2.Left);
            } else {
                if (c1.Left < c2.Left)
                    return -1;
                else if (c1.Left > c2.Left)
                    return 1;
                else
                    return c1.Top.CompareTo(c2.Top);
            }
        }
    }
}
