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
	}
}
