using System.Windows.Forms;

namespace oblavia
{
	public delegate void ModuleStatusHandler(ModuleArgs ma);

    /// <summary>MainControlBase Class</summary>
    /// <remarks>
    /// MainControlBase - Inheritable base class for ModuleControl Implementations.
    /// </remarks>
    public class MainControlBase
    {
		/// <summary>
		/// These events are static, so one subscriber receives status from every instance.
		/// </summary>
		public static event ModuleStatusHandler SetStatus;
		
        public static event ModuleStatusHandler SetRecordCount;

        public const string SCHEMA_ERROR =   "The schema of the database for this module is missing required tables, or the tables are missing columns";

	    public MainControlBase()
	    {
		    // An empty static handler is kept subscribed exactly once, so the events are never null
		    // when raised and no instance is held by them.
		    SetStatus	    -=	new ModuleStatusHandler(MainControlBase_SetStatus);
		    SetStatus	    +=	new ModuleStatusHandler(MainControlBase_SetStatus);
		    SetRecordCount	-=	new ModuleStatusHandler(MainControlBase_SetRecordCount);
		    SetRecordCount	+=	new ModuleStatusHandler(MainControlBase_SetRecordCount);
	    }

        private static void MainControlBase_SetRecordCount(ModuleArgs ma)
        {
        }

        private static void MainControlBase_SetStatus(ModuleArgs ma)
        {
        }

        protected internal void setStatus(string statusString)
        {
            // An instance exists whenever this runs, so its constructor has already subscribed and
            // SetStatus is not null.
            SetStatus(new ModuleArgs(statusString));
        }

        protected internal void setRecordCount(int ttl, int i)
        {
            SetRecordCount(new ModuleArgs(ttl,i));
        }
    }
}
