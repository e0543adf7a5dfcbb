/*
 * A timing hit: after the base constructor fills the common parameters, it sets "t" to "timing"
 * and records the category, variable and milliseconds in auto-properties.
 */
using System;

namespace GoogleAnalytics
{
	public class TimingHit : AbstractHit
	{
		public override HitType Type
		{
			get
			{
				return HitType.Timing;
			}
		}

		public string Category
		{
			get;
			set;
		}

		public string Variable
		{
			get;
			set;
		}

		public int Milliseconds
		{
			get;
			set;
		}

		public TimingHit(string category, string variable, int milliseconds)
		{
			m_Parameters["t"] = "timing";
			Category = category;
			Variable = variable;
			Milliseconds = milliseconds;
		}
	}
}
