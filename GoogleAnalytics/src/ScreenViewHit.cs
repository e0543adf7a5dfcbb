/*
 * A screen-view hit: it sets "t" to "screenview" and sends the screen name under "cd", after the
 * base parameters.
 */
namespace GoogleAnalytics
{
	public class ScreenViewHit : AbstractHit
	{
		public override HitType Type
		{
			get
			{
				return HitType.ScreenView;
			}
		}
		
		public string ScreenName
		{
			get
			{
				return m_Parameters["cd"];
			}
			set
			{
				m_Parameters["cd"] = value;
			}
		}
		
		public ScreenViewHit(string screenName)
		{
			m_Parameters["t"] = "screenview";
			ScreenName = screenName;
		}
 
	}
}
