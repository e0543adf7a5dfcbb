/*
 * A raw parameter bag whose indexer lets StartSession and EndSession set any key directly.
 */
namespace GoogleAnalytics
{
	internal class Hit : AbstractHit
	{
		internal string this[string index]
		{
			get
			{
				return m_Parameters[index];
			}
			set
			{
				m_Parameters[index] = value;
			}
		}

		public override HitType Type
		{
			get
			{
				return HitType.UserType;
			}
		}
	}
}
