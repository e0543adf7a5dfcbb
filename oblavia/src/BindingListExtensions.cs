/*
 * Sorts a BindingList in place. The items are copied into a List, that copy is sorted, and the
 * original is refilled while list-change events are muted, followed by a single reset. The public
 * overloads all lead into one private method that chooses between a comparison and a comparer.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace oblavia
{
    public static class BindingListExtensions
    {
        public static void Sort<T>(this BindingList<T> bindingList)
        {
            bindingList.Sort(null, null);
        }

        public static void Sort<T>(this BindingList<T> bindingList, IComparer<T> comparer)
        {
            bindingList.Sort(comparer, null);
        }

        public static void Sort<T>(this BindingList<T> bindingList, Comparison<T> comparison)
        {
            bindingList.Sort(null, comparison);
        }

        /// <summary>
        /// A non-null comparison takes precedence; when both are null, List.Sort falls back to the
        /// default comparer for T.
        /// </summary>
        private static void Sort<T>(this BindingList<T> bindingList, IComparer<T> p_Comparer, Comparison<T> p_Comparison)
        {
            List<T> sortList = new List<T>();

            bindingList.ForEach(item => sortList.Add(item));

            if (p_Comparison == null)
            {
                sortList.Sort(p_Comparer);
            }
            else
            {
                sortList.Sort(p_Comparison);
            }

            bool oldRaiseListChangedEvents = bindingList.RaiseListChangedEvents;
            // Muting events stops Clear and each Add from notifying bound controls one item at a
            // time.
            bindingList.RaiseListChangedEvents = false;

            try
            {
                bindingList.Clear();
                sortList.ForEach(item => bindingList.Add(item));
            }
            finally
            {
                // Runs even if refilling throws. It restores the caller's setting and issues one
                // reset, so bound views redraw from the final contents.
                bindingList.RaiseListChangedEvents = oldRaiseListChangedEvents;
                bindingList.ResetBindings();
            }
        }

        /// <summary>
        /// Throws ArgumentNullException before iterating when either argument is null.
        /// </summary>
        public static void ForEach<T>(this IEnumerable<T> source, Action<T> action)
        {
            if (source == null)
            {
                throw new ArgumentNullException("source");
            }

            if (action == null)
            {
                throw new ArgumentNullException("action");
            }

            foreach (var item in source)
            {
                action(item);
            }
        }
    }
}
