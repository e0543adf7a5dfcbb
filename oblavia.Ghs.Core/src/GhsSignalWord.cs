using System;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// A <see cref="GhsSignalWord"/> is a word, defined in the GHS Regulations, indicating the relative levels of severity of hazard and alerting the reader to a potential hazard on the label.
	/// </summary>
	public class GhsSignalWord
	{
		#region Fields
		/// <summary>
		/// The Id of the <see cref="GhsSignalWord"/>. This value will be -1 unless the <see cref="GhsSignalWord"/> is one that has been registered with <see cref="GhsCoreData.CurrentInstance"/>.
		/// </summary>
		private int m_Id = -1;

		/// <summary>
		/// A <see cref="GhsCompetentAuthority"/> has specific classifications, label elements or symbols associated with some combined number of hazard classifications.  Products that are identified with these classifications may also require additional precautionary labeling, information on the SDS or require specific safety training.
		/// </summary>
		private GhsCompetentAuthorityCollection m_CompetentAuthorities = new GhsCompetentAuthorityCollection();

		/// <summary>
		/// The <see cref="GhsLanguage"/> that the <see cref="GhsSignalWord"/> is described in.
		/// </summary>
		private GhsLanguage m_Language;

		/// <summary>
		/// The numeric precedence of this <see cref="GhsSignalWord"/> in relation to other SignalWords. In general, the SignalWord with the highest numeric precedence will be displayed on a GHS Label or SDS.
		/// </summary>
		private int m_Precedence = -1;

		/// <summary>
		/// The text of the Signal word.
		/// </summary>
		private string m_SignalWord = String.Empty;
		#endregion

		#region Properties
		/// <summary>
		/// A unique ID for the <see cref="GhsSignalWord"/>.
		/// </summary>
		/// <value>An integer greater than 0 or -1, which indicates an invalid ID.</value>
		public int Id
		{
			get { return m_Id; }
			// Any integer is accepted here. The -1 invalid marker and the positive range are rules
			// of the caller, not checked by this setter.
			set { m_Id = value; }
		}

		/// <summary>
		/// The spoken <see cref="GhsLanguage"/> that the <see cref="GhsSignalWord"/> is written in.
		/// </summary>
		/// <value>A <see cref="GhsLanguage"/> object.</value>
		public GhsLanguage Language
		{
			get { return m_Language; }
			set { m_Language = value; }
		}

		/// <summary>
		/// A numeric representation of the precedence of this <see cref="GhsSignalWord"/> relative to other SignalWords.  In general, the SignalWord with the highest numeric precendence will be displayed on a GHS Label or SDS.
		/// </summary>
		/// <value>An integer greater than or equal to 1, which indicates the numeric precedence, or -1, which indicates an invalid precedence.</value>
		public int Precedence
		{
			get { return m_Precedence; }
			// Any integer is accepted, including zero, which the documented range leaves out.
			// Higher values rank above lower ones when picking the word to show.
			set { m_Precedence = value; }
		}

		/// <summary>
		/// The text of the <see cref="GhsSignalWord"/>, such as <i>Warning</i> or <i>Danger</i>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSignalWord"/> has a value; otherwise an empty string.</value>
		public string SignalWord
		{
			get { return m_SignalWord; }
			set { m_SignalWord = value; }
		}

		/// <summary>
		/// A collection of <see cref="GhsCompetentAuthority"/> objects associated with this <see cref="GhsSignalWord"/>.
		/// </summary>
		/// <value>A <see cref="GhsCompetentAuthorityCollection"/>.</value>
		public GhsCompetentAuthorityCollection CompetentAuthorities
		{
			// Read-only, so every caller shares the one collection created with the object.
			// Callers change its contents, but can never replace it or set it to null.
			get { return m_CompetentAuthorities; } 
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Returns the <see cref="SignalWord"/> property.
		/// </summary>
		/// <returns>The text of the <see cref="GhsSignalWord"/>.</returns>
		public override string ToString()
		{
			// Returns the empty string when no text was set, and null if null was assigned to
			// SignalWord.
			return m_SignalWord;
		}

		public override bool Equals(object obj)
		{
			// Equality rests on Id alone, so two signal words with different text, language or
			// precedence are equal when their Ids match. Every unregistered instance keeps Id -1
			// and so equals every other unregistered one.
			return ((obj is GhsSignalWord) && (((GhsSignalWord)obj).m_Id == m_Id));
		}

		public override int GetHashCode()
		{
			// Hash follows Id to stay consistent with Equals. Changing Id while the object sits in
			// a hashed set or dictionary leaves it filed under its old hash, so set Id before
			// adding it to one.
			return m_Id;
        }
        #endregion
    }
}
