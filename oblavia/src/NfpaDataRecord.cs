namespace oblavia
{
    /// <summary>
    /// A database record that can contain label data
    /// </summary>
    public class NfpaDataRecord : DataRecord
    {
        /// <summary>
        /// Name of the chemical
        /// </summary>
        [System.ComponentModel.DisplayName("Name")]
        public string Name { get; internal set; }

        /// <summary>
        /// CAS number of the chemical
        /// </summary>
        [System.ComponentModel.DisplayName("CAS Number")]
        public string CAS { get; internal set; }
    }
}
