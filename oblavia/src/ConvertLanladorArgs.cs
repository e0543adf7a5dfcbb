/*
 * Carries a first and last record number as a plain value.
 */
namespace oblavia
{    
    public struct ConvertLanladorArgs
    {
        #region Properties
        public int FirstRecord { get; set; }
        public int LastRecord { get; set; }

        #endregion
    }
}
