/*
 * Describes one record by a name and its UN, CAS and EC number strings, each labelled with
 * DisplayName for components that read property descriptors.
 */
using System;
using System.ComponentModel;

namespace oblavia.Ghs.Core
{
    public class GhsDataRecord : DataRecord
    {
        [DisplayName("Name")]
        public String Name { get; set; }

        [DisplayName("UN Number")]
        public String UNNumber { get; set; }

        [DisplayName("CAS Number")]
        public String CASNumber { get; set; }

        [DisplayName("EC Number")]
        public String ECNumber { get; set; }

        public GhsDataRecord(Int32 id)
        {
            // Any id, including zero or a negative value, is stored as given in the inherited Id.
            Id = id;
        }
    }
}
