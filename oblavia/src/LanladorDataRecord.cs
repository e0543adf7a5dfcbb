/*
 * Extends DataRecord with an equipment identifier that carries a display label.
 */
using System.Windows.Forms;

namespace oblavia
{
    public class LanladorDataRecord : DataRecord
    {
        /// <summary>
        /// The setter is internal, so only this assembly can assign it.
        /// </summary>
        [System.ComponentModel.DisplayName("Equipment ID")]
        public string EquipmentId { get; internal set; }
    }
}
