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
			get;
			set;
		}

		public string ItemName
		{
			get;
			set;
		}

		public ItemHit(string transactionId, string itemName)
		{
			// TransactionId and ItemName are not stored in m_Parameters, so they are not sent.
			m_Parameters["t"] = "item";
			TransactionId = transactionId;
			ItemName = itemName;
		}
	}
}
