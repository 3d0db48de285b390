/*
 * Holds a patient's identity fields, contact info and external ids, with every string defaulting
 * to empty and every reference to a new empty object. It derives a full name, a completeness flag
 * and an equivalence test from these fields.
 */
using System;
using System.Collections.Generic;


namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
	public class Demographics
	{
		public Demographics()
		{
			this.FirstName = string.Empty;
			this.MiddleName = string.Empty;
			this.LastName = string.Empty;
			this.DOB = string.Empty;
			this.Sex = string.Empty;
			this.SSN = string.Empty;
			this.PersonId = string.Empty;
            this.ContactInfo = new ContactInfo();
            this.PersonExternalIds = new List<PersonExternalId>();
		}

		public string FirstName { get; set; }
		public string MiddleName { get; set; }
		public string LastName { get; set; }
		public string DOB { get; set; }
		public string Sex { get; set; }
		public string SSN { get; set; }
		public string PersonId { get; set; }
        private string personNumber = string.Empty;
        public string PersonNumber
        {
            get { return personNumber; }
            // Surrounding whitespace is stripped on assignment, so " 123 " is stored as "123";
            // assigning null throws because Trim is called on it.
            set { personNumber = value.Trim(); }
        }
        public ContactInfo ContactInfo { get; set; }
		public string FullNameText
		{
			get
			{
				// The separators are always included, so LastName "Doe", FirstName "Jane" and no
				// middle name give "Doe, Jane " with a trailing space.
				return this.LastName + ", " + this.FirstName + " " + this.MiddleName;
			}
		}

		public bool IsComplete
		{
			get
			{
				return this.PersonId != string.Empty;
			}
		}

		/// <summary>
		/// PersonNumber, ContactInfo and PersonExternalIds take no part in the comparison.
		/// </summary>
		public bool IsEquivalent(Demographics otherDemographics)
		{
			if (this.FullNameText != otherDemographics.FullNameText)
				return false;

			if (this.DOB != otherDemographics.DOB)
				return false;

			if (this.Sex != otherDemographics.Sex)
				return false;

			if (this.SSN != otherDemographics.SSN)
				return false;

            if (this.PersonId != otherDemographics.PersonId)
                return false;

			return true;
		}

        public List<PersonExternalId> PersonExternalIds { get; set; }
	}
}
