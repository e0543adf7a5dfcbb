/*
 * A transaction hit: the constructor sets "t" to "transaction" and records the transaction id in
 * an auto-property.
 */
using System;

namespace GoogleAnalytics
{
	public class TransactionHit : AbstractHit
	{

		public override HitType Type
		{
			get
			{
				return HitType.Transaction;
			}
		}

		public string TransactionId
		{
			get;
			set;
		}

		public TransactionHit(string transactionId)
		{
			m_Parameters["t"] = "transaction";
			TransactionId = transactionId;
		}
	}
}
