using System;


namespace oblavia
{
    public delegate void ZalraViaSupplyEventHandler(object sender, ZalraViaSupplyEventArgs e);

    /// <summary>
    /// Supply Event args for when the supply of the ZalraVia/Printer changes
    /// </summary>
    public class ZalraViaSupplyEventArgs : EventArgs
    {
        /// <summary>
        /// Gets the supply identifier of the installed supply.
        /// </summary>
        public string SupplyId
        {
            // May be null when the printer reports no supply identifier.
            get { return m_SupplyId; }
        }
        private string m_SupplyId;

        /// <summary>
        /// Initializes a new instance of the <see cref="ZalraViaSupplyEventArgs"/> class.
        /// </summary>
        /// <param name="supplyId">The supply id if the newly installed supply.</param>
        public ZalraViaSupplyEventArgs(string supplyId)
        {
            // Holds the identifier as read from the spooler, possibly with a trailing null
            // character.
            this.m_SupplyId = supplyId;
        }
    }
}
