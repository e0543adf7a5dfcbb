using System.ComponentModel;

namespace oblavia
{
    public class RecordCollection : BindingList<object>
    {
        public RecordCollection()
        {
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
