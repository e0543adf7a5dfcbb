/*
 * Builds an event hit. On top of the base parameters, the constructor sets "t" to "event" along
 * with the category and the action. The label and value are added only when assigned.
 */
using System;

namespace GoogleAnalytics
{
	public class EventHit : AbstractHit
	{
		public override HitType Type
		{
			get
			{
				return HitType.Event;
			}
		}

		public string Category
		{
			get
			{
				return m_Parameters["ec"];
			}
			set
			{
				m_Parameters["ec"] = value;
			}
		}

		public string Action
		{
			get
			{
				return m_Parameters["ea"];
			}
			set
			{
				m_Parameters["ea"] = value;
			}
		}

		public string Label
		{
			get
			{
				return m_Parameters["el"];
			}
			set
			{
				m_Parameters["el"] = value;
			}
		}

		public int Value
		{
			get
			{
				// Reads 0 until set, since Convert.ToInt32 maps a null string to 0.
				return Convert.ToInt32(m_Parameters["ev"]);
			}
			set
			{
				m_Parameters["ev"] = value.ToString();
			}
		}

		public EventHit(string category, string action)
		{
			m_Parameters["t"] = "event";
			Category = category;
			Action = action;
		}
	}
}
