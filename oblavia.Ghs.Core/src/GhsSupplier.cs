using System;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// A <see cref="GhsSupplier"/> represents a manufacturer of a chemical product or substance.
	/// </summary>
	public class GhsSupplier
	{
		#region Fields
		/// <summary>
		/// The Id of the <see cref="GhsSupplier"/>. This value will be -1 unless the <see cref="GhsSupplier"/> is one that has been registered with <see cref="GhsCoreData.CurrentInstance"/>.
		/// </summary>
		private int m_Id = -1;

		/// <summary>
		/// The name of the <see cref="GhsSupplier"/>.
		/// </summary>
		private string m_Name;

        /// <summary>
        /// The first address line of the <see cref="GhsSupplier"/>.
        /// </summary>
        private string m_Address1;
        
        /// <summary>
		/// The second address line of the <see cref="GhsSupplier"/>.
		/// </summary>
		private string m_Address2;

        /// <summary>
        /// The city of the <see cref="GhsSupplier"/>.
        /// </summary>
        private string m_City;
        
        /// <summary>
		/// The state of the <see cref="GhsSupplier"/>.
		/// </summary>
		private string m_State;

        /// <summary>
        /// The name of the <see cref="GhsSupplier"/> country.
        /// </summary>
        private string m_Country;
        
        /// <summary>
		/// The postal code of the <see cref="GhsSupplier"/>.
		/// </summary>
		private string m_PostalCode;

        /// <summary>
        /// The telephone number of the <see cref="GhsSupplier"/>.
        /// </summary>
        private string m_Telephone;
        
        /// <summary>
		/// The fax number of the <see cref="GhsSupplier"/>.
		/// </summary>
		private string m_Fax;

        /// <summary>
        /// The emergency telephone number of the <see cref="GhsSupplier"/>.
        /// </summary>
        private string m_EmergencyPhone;
        
        
        #endregion

		#region Properties
		/// <summary>
		/// A unique ID for the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>An integer greater than 0 or -1, which indicates an invalid ID.</value>
		public int Id
		{
			get { return m_Id; }
			set { m_Id = value; }
		}

		/// <summary>
		/// The Name of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public String Name
		{
			get { return m_Name; }
			set { m_Name = value; }
		}

		/// <summary>
		/// The first address line of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string Address1
		{
			get { return m_Address1; }
			set { m_Address1 = value; }
		}

		/// <summary>
		/// The second address line of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string Address2
		{
			get { return m_Address2; }
			set { m_Address2 = value; }
		}

		/// <summary>
		/// The city of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string City
		{
			get { return m_City; }
			set { m_City = value; }
		}

		/// <summary>
		/// The state of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string State
		{
			get { return m_State; }
			set { m_State = value; }
		}

        /// <summary>
		/// The country of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string Country
		{
			get { return m_Country; }
			set { m_Country = value; }
		}

		/// <summary>
		/// The postal code of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string PostalCode
		{
			get { return m_PostalCode; }
			set { m_PostalCode = value; }
		}

		/// <summary>
		/// The telephone number of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string Telephone
		{
			get { return m_Telephone; }
			set { m_Telephone = value; }
		}

		/// <summary>
		/// The fax number of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string Fax
		{
			get { return m_Fax; }
			set { m_Fax = value; }
		}

        /// <summary>
		/// The emergency telephone number of the <see cref="GhsSupplier"/>.
		/// </summary>
		/// <value>A string if the <see cref="GhsSupplier"/> has a value; otherwise null.</value>
		public string EmergencyPhone
		{
			get { return m_EmergencyPhone; }
			set { m_EmergencyPhone = value; }
		}
		#endregion
        
        #region Constructors
        public GhsSupplier()
        {
        }

        /// <summary>
        /// Postal code comes before country here, the same order both address methods print them
        /// in. Swapping the arguments swaps them silently, since both are strings.
        /// </summary>
        public GhsSupplier(int id, string name, string address1, string address2, string city, string state, string postalCode, string country,
            string telephone, string fax, string emergencyPhone)
        {
            m_Id = id;
            m_Name = name;
            m_Address1 = address1;
            m_Address2 = address2;
            m_City = city;
            m_State = state;
            m_PostalCode = postalCode;
            m_Country = country;
            m_Telephone = telephone;
            m_Fax = fax;
            m_EmergencyPhone = emergencyPhone;
        }
        #endregion

		/// <summary>
		/// Returns the <see cref="Name"/> of the <see cref="GhsSupplier"/>
		/// </summary>
		/// <returns>The <see cref="GhsSupplier"/>Supplier <see cref="Name"/>.</returns>
		public override string ToString()
		{
			// Returns null when no name was set, because the name field has no default.
			return m_Name;
		}

		public override bool Equals(object obj)
		{
			// Like the signal word, suppliers compare by Id only, so all suppliers still at -1
			// count as equal to one another.
			return ((obj is GhsSupplier) && (((GhsSupplier)obj).m_Id == m_Id));
		}

		public override int GetHashCode()
		{
			// Hash is the Id, so Id must stay fixed while the supplier is in a hashed collection.
			return m_Id;
		}

        public string GetFullContactInfo()
        {
            // The emergency phone wins over the regular telephone, which is used only when the
            // emergency phone is null or empty. String.Format renders null arguments as empty, so
            // missing fields leave runs of spaces rather than failing. For example, Name "Acme",
            // City "Leeds" and nothing else gives "Acme   Leeds,    " with extra spaces where
            // fields are missing.
            string s = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0} {1} {2} {3}, {4} {5} {6} {7}", m_Name, m_Address1, m_Address2, m_City, m_State, m_PostalCode, m_Country, String.IsNullOrEmpty(m_EmergencyPhone) ? m_Telephone : m_EmergencyPhone);

            // Any supplier with a null or empty Name yields the empty string, whatever address or
            // phone fields it holds.
            if (s == "   ,   " || String.IsNullOrEmpty(m_Name))
            {
                return string.Empty;
            }

            return s;
        }

        public string GetAddress()
        {
            // Null fields format as empty. With all six fields null or empty the result is exactly
            // "  ,   ": two spaces, a comma, then three spaces.
            string s = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0} {1} {2}, {3} {4} {5}", m_Address1, m_Address2, m_City, m_State, m_PostalCode, m_Country);

            // Only the fully blank address collapses to the empty string. Any single filled field
            // keeps the padded form, for example City "Leeds" alone gives "  Leeds,   ".
            if (s == "  ,   ")
            {
                return string.Empty;
            }

            return s;
        }
	}
}
