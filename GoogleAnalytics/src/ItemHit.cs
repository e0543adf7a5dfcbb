using System;

namespace GoogleAnalytics
{
	public class ItemHit : AbstractHit
	{
		public override HitType Type
		{
			get
			{
				return HitType.Item;
			}
		}

		public string TransactionId
		{
			get { return m_Parameters["ti"]; }
			set { m_Parameters["ti"] = value; }
		}

		public string ItemName
		{
			get { return m_Parameters["in"]; }
			set { m_Parameters["in"] = value; }
		}

		public ItemHit(string transactionId, string itemName)
		{
			// TransactionId and ItemName are stored in m_Parameters through their properties, so they are sent.
			m_Parameters["t"] = "item";
			TransactionId = transactionId;
			ItemName = itemName;
		}
	}
}
