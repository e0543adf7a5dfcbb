using System;


namespace oblavia
{
    public delegate void ZalraViaMileageEventHandler(object sender, ZalraViaMileageEventArgs e);

    /// <summary>
    /// Mileage Event args for when the mileage of the ZalraVia/Printer changes
    /// </summary>
    public class ZalraViaMileageEventArgs : EventArgs
    {
        /// <summary>
        /// Gets the current mileage.
        /// </summary>
        public int Mileage
        {
            // -1 when the printer reports no mileage value.
            get { return m_Mileage; }
        }
        private int m_Mileage;

        /// <summary>
        /// Initializes a new instance of the <see cref="ZalraViaMileageEventArgs"/> class.
        /// </summary>
        /// <param name="mileage">The current mileage.</param>
        public ZalraViaMileageEventArgs(int mileage)
        {
            // Stores the value exactly as read from the printer data.
            this.m_Mileage = mileage;
        }
    }
}
