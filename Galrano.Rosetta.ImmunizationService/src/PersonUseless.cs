/*
 * Models a person record holding the patient's name, the parents' names and SSNs, an address and
 * identifying numbers, and reports whether any of it has been filled. The name and address
 * properties are created on demand in their getters, so reading them never returns null. IsEmpty
 * relies on Name.ToString and AddressUseless.ToString returning an empty string when no parts are
 * set.
 */
using System;
using System.Text;

namespace Galrano.Rosetta.ImmunizationService
{
	public class PersonUseless
	{
		private Name mothersMaidenName;
		private Name patientName;
		private Name mothersName;
		private Name fathersName;
		private AddressUseless address;
		/// <summary>
		/// These setters only fill objects that the getters would otherwise create later. The
		/// patient name and the address are left to their lazy getters.
		/// </summary>
		public PersonUseless()
		{
			MothersMaidenName = new Name();
			FathersName = new Name();
			MothersName = new Name();
		}

		public string ExternalID { get; set; }

		public Guid GalraNoID { get; set; }

		public string BirthState { get; set; }

		public Nullable<DateTime> BirthDate { get; set; }

		public string RegistrationNumber { get; set; }

		public string MedicaidNumber { get; set; }

		public Sex Sex { get; set; }

		public string SSN { get; set; }

		public Name MothersMaidenName
		{
			get
			{
				// Assigning null is allowed, but the next read replaces it with a new empty Name,
				// so callers never see the null. The same holds for the other name properties and
				// for Address.
				if (mothersMaidenName == null)
				{
					mothersMaidenName = new Name();
				}
				return mothersMaidenName;
			}
			set { mothersMaidenName = value; }
		}

		public Name Name
		{
			get
			{
				if (patientName == null)
				{
					patientName = new Name();
				}

				return patientName;
			}
			set { patientName = value; }
		}

		public Name MothersName
		{
			get
			{
				if (mothersName == null)
				{
					mothersName = new Name();
				}

				return mothersName;
			}
			set { mothersName = value; }
		}

		public string MothersSSN { get; set; }



		public Name FathersName
		{
			get
			{
				if (fathersName == null)
				{
					fathersName = new Name();
				}

				return fathersName;
			}
			set { fathersName = value; }
		}

		public string FathersSSN { get; set; }

		public AddressUseless Address
		{
			get
			{
				if (address == null)
				{
					address = new AddressUseless();
				}

				return address;
			}
			set { address = value; }
		}

		public MaritalStatus MaritalStatus { get; set; }

		public RelationShip RelationShip { get; set; }

		/// <summary>
		/// True only when every field is unset. Name and Address count as empty when their ToString
		/// is empty, and Sex, MaritalStatus and GalraNoID must hold Unknown or Guid.Empty.
		/// RelationShip is not checked.
		/// </summary>
		public bool IsEmpty()
		{
			// Reading Name, the parent names and Address here runs their getters, so calling
			// IsEmpty creates any of those objects that are still null.
			if (string.IsNullOrEmpty(ExternalID) && string.IsNullOrEmpty(BirthState))
			{
				if (!BirthDate.HasValue && string.IsNullOrEmpty(SSN) && string.IsNullOrEmpty(RegistrationNumber) && string.IsNullOrEmpty(MedicaidNumber)
					&& string.IsNullOrEmpty(Name.ToString()) && string.IsNullOrEmpty(MothersMaidenName.ToString()) && string.IsNullOrEmpty(MothersName.ToString())
					&& string.IsNullOrEmpty(MothersSSN) && string.IsNullOrEmpty(FathersName.ToString()) && string.IsNullOrEmpty(FathersSSN)
					&& string.IsNullOrEmpty(Address.ToString()) && MaritalStatus == MaritalStatus.Unknown && Sex == Sex.Unknown && GalraNoID == Guid.Empty)
				{
					return true;
				}
			}
			return false;
		}


	}

	public class Name
	{
		public Name()
		{
			LastName = string.Empty;
			FirstName = string.Empty;
			MiddleName = string.Empty;
			Suffix = string.Empty;
			Prefix = string.Empty;
			Degree = string.Empty;
		}

		public string LastName { get; set; }

		public string FirstName { get; set; }

		public string MiddleName { get; set; }

		public string Suffix { get; set; }

		public string Prefix { get; set; }

		public string Degree { get; set; }



		/// <summary>
		/// Parts are added in the order prefix, last, first, suffix, middle, degree, and only
		/// surrounding whitespace is trimmed, so the separators stay. For example, Prefix Dr,
		/// LastName Smith, FirstName Ann and MiddleName J give "Dr. Smith, Ann J.,". A middle name
		/// longer than one letter gets no period.
		/// </summary>
		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			if (!string.IsNullOrEmpty(Prefix))
			{
				sb.AppendFormat("{0}. ", Prefix);
			}
			if (!string.IsNullOrEmpty(LastName))
			{
				sb.AppendFormat("{0}, ", LastName);
			}
			if (!string.IsNullOrEmpty(FirstName))
			{
				sb.AppendFormat("{0} ", FirstName);
			}
			if (!string.IsNullOrEmpty(Suffix))
			{
				sb.AppendFormat("{0}. ", Suffix);
			}
			if (!string.IsNullOrEmpty(MiddleName) && MiddleName.Length == 1)
			{
				sb.AppendFormat("{0}., ", MiddleName);
			}
			if (!string.IsNullOrEmpty(MiddleName) && MiddleName.Length > 1)
			{
				sb.AppendFormat("{0}, ", MiddleName);
			}
			if (!string.IsNullOrEmpty(Degree))
			{
				sb.AppendFormat("{0}", Degree);
			}
			return sb.ToString().Trim();
		}

		/// <summary>
		/// This is not the same test as an empty ToString. A FirstName of only spaces gives an
		/// empty ToString, because the trim removes it, yet IsEmpty returns false.
		/// </summary>
		public bool IsEmpty()
		{
			if (string.IsNullOrEmpty(LastName) && string.IsNullOrEmpty(FirstName) && string.IsNullOrEmpty(MiddleName)
				&& string.IsNullOrEmpty(Suffix) && string.IsNullOrEmpty(Prefix) && string.IsNullOrEmpty(Degree))
			{
				return true;
			}
			return false;
		}
	}

	public class AddressUseless
	{
		/// <summary>
		/// Only AddressLine1 starts as an empty string; the other text fields stay null, and
		/// ToString skips them in the same way.
		/// </summary>
		public AddressUseless()
		{
			this.AddressLine1 = string.Empty;
		}
		public string AddressLine1 { get; set; }

		public string AddressLine2 { get; set; }

		public string City { get; set; }

		public string State { get; set; }

		public string ZipCode { get; set; }

		public string Country { get; set; }

		public Guid CountryID { get; set; }

		public string County { get; set; }

		public Guid CountyID { get; set; }

		/// <summary>
		/// CountryID and CountyID are not part of the text, so an address holding only those IDs
		/// counts as empty in PersonUseless.IsEmpty.
		/// </summary>
		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			if (!string.IsNullOrEmpty(AddressLine1))
			{
				sb.AppendFormat("{0}", AddressLine1).AppendLine();
			}
			if (!string.IsNullOrEmpty(AddressLine2))
			{
				sb.AppendFormat("{0}", AddressLine2).AppendLine();
			}
			if (!string.IsNullOrEmpty(City))
			{
				sb.AppendFormat("{0}", City).AppendLine();
			}
			if (!string.IsNullOrEmpty(State))
			{
				sb.AppendFormat("{0} ", State).AppendLine();
			}
			if (!string.IsNullOrEmpty(ZipCode))
			{
				sb.AppendFormat("{0}", ZipCode);
			}
			if (!string.IsNullOrEmpty(Country))
			{
				sb.AppendFormat("{0}", Country).AppendLine();
			}
			if (!string.IsNullOrEmpty(County))
			{
				sb.AppendFormat("{0}", County).AppendLine();
			}
			return sb.ToString().Trim();
		}
	}
}
