/*
 * Builds an exception hit of protocol type "exception". The description travels as "exd" and the
 * fatal flag as "exf", and the base Send posts both with the other parameters.
 */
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
			get
			{
				return m_Parameters["exd"];
			}
			set
			{
				m_Parameters["exd"] = value;
			}
		}

		public bool IsFatal
		{
			get
			{
				// Any value other than "1", including an unset one, reads as false.
				return m_Parameters["exf"] == "1";
			}
			set
			{
				m_Parameters["exf"] = value ? "1" : "0";
			}
		}

		public ExceptionHit()
		{
			// Description and IsFatal write their values into the parameters when set.
			m_Parameters["t"] = "exception";
			IsFatal = false;
		}
	}
}
