using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace oblavia
{
    public class RecordCollection : BindingList<object>
    {
        public RecordCollection()
        {
        }

        /// <summary>
        /// Puts the records in the order of the comparison; records that compare equal keep their
        /// order. Bound lists are told to refresh.
        /// </summary>
        public void Sort(Comparison<object> comparison)
        {
            List<object> sorted = Items.OrderBy(record => record, Comparer<object>.Create(comparison)).ToList();
            Items.Clear();
            foreach (object record in sorted)
                Items.Add(record);
            ResetBindings();
        }
    }

    public class DataRecord
    {
        /// <summary>
        /// Only derived types or this assembly can set Id.
        /// </summary>
        public int Id { get; protected internal set; }
        public int Copies { get; set; }
    }
}
