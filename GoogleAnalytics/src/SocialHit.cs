/*
 * A social hit: after the base constructor fills the common parameters, the constructor sets "t"
 * to "social" and records the network, action and target in auto-properties.
 */
using System;

namespace GoogleAnalytics
{
	public class SocialHit : AbstractHit
	{
		public override HitType Type
		{
			get
			{
				return HitType.Social;
			}
		}

		public string Network
		{
			get;
			set;
		}

		public string Action
		{
			get;
			set;
		}

		public string Target
		{
			get;
			set;
		}

		public SocialHit(string network, string action, string target)
		{
			m_Parameters["t"] = "social";
			Network = network;
			Action = action;
			Target = target;
		}
	}
}
