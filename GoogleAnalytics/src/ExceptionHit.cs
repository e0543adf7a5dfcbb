using System;

namespace GoogleAnalytics
{
	public class ExceptionHit : AbstractHit
	{
		public override HitType Type
		{
			get
			{
				return HitType.Exception;
			}
		}

		public string Description
		{
			get;
			set;
		}

		public bool IsFatal
		{
			get;
			set;
		}

		public ExceptionHit()
		{
			// Description and IsFatal are plain properties, so they are never sent.
			m_Parameters["t"] = "exception";
		}
	}
}
