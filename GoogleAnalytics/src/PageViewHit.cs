/*
 * Builds a page-view hit of type "pageview". Each property reads and writes one document field
 * ("dl", "dh", "dp", "dt") in the shared parameter collection that the base Send posts.
 */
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
			get { return m_Parameters["dl"]; }
			set { m_Parameters["dl"] = value; }
		}

		public string Hostname
		{
			get { return m_Parameters["dh"]; }
			set { m_Parameters["dh"] = value; }
		}

		public string Path
		{
			get { return m_Parameters["dp"]; }
			set { m_Parameters["dp"] = value; }
		}

		public string Title
		{
			get { return m_Parameters["dt"]; }
			set { m_Parameters["dt"] = value; }
		}

		/// <summary>
		/// The base constructor runs first, so DefaultApplicationName and DefaultApplicationVersion
		/// must already be set, or this throws.
		/// </summary>
		public PageViewHit(string location)
		{
			// Location, Hostname, Path and Title are stored as hit parameters when set.
			m_Parameters["t"] = "pageview";
			// A null location stays in the collection and is sent as an empty value.
			Location = location;
		}
	}
}
