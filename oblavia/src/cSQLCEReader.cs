namespace oblavia
{
	public class cSQLCEReader : cFileDataSource
	{
		public cSQLCEReader()
		{
            DefaultExtension    =   ".sdf";
            Filter				=   "SQL Server Compact Edition Files|*.sdf";
		}

        /// <summary>
        /// This reader always reports no data and loads no table.
        /// </summary>
        public override bool loadData()
        {
            return false;
        }

        // The wizard asks with the header flag; a database's tables always name their columns.
        public override bool loadData(bool columnHeaders)
        {
            return loadData();
        }
	}
}
