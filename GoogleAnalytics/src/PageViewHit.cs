namespace GoogleAnalytics
{
	public class PageViewHit : AbstractHit
	{
		public override HitType Type
		{
			get
			{
				return HitType.PageView;
			}
		}


		public string Location
		{
			get;
			set;
		}

		public string Hostname
		{
			get;
			set;
		}

		public string Path
		{
			get;
			set;
		}

		public string Title
		{
			get;
			set;
		}

		public PageViewHit(string location)
		{
			// Location, Hostname, Path and Title are plain properties and are never posted.
			m_Parameters["t"] = "pageview";
			Location = location;
		}
	}
}
