/*
 * Turns XML elements into data objects for prescriptions, refills, directory lookups and receipts.
 * Each type has two methods. A public ExecuteMapX creates the object and returns it, and it
 * returns null when the element is null. A protected MapX walks the element's children and fills
 * the object's properties. A child matches only when both its local name and its namespace match
 * the single data namespace string. Derived types run their base mapper first (MapMessage,
 * MapQuery, MapDirectoryEntry), then read their own children. Where the data is polymorphic, the
 * Prescriber, DirectoryEntry, Query and Message entry points read the xsi:type attribute to choose
 * the concrete class. The builder keeps no per-instance state, so one instance can map any number
 * of elements, in any order.
 */
namespace Dorrezo.Sdk.SureScripts.Impl
{
	/// <summary>
	/// This class is responsible for constructing Data Contract objects from Xml.
	/// </summary>
	public class ObjectBuilder : RuntimeObjectBuilder
	{
		/// <summary>
		/// The Xml namespace for 'xsi'.
		/// </summary>
		private const string XsiNS = "http://www.w3.org/2001/XMLSchema-instance";
		/// <summary>
		/// The built-in Xml attribute for resolving types via polymorphism.
		/// </summary>
		private const string XsiType = "type", XsiPrefix = "xsi";

		/// <summary>
		/// The context argument is not stored. The only fields the class has are its constants, so
		/// each call's result depends only on the element passed in.
		/// </summary>
		public ObjectBuilder(Dorrezo.Sdk.Runtime.Spi.ILscContext context)
		{
		}
		/// <summary>
		/// Chooses between a plain Prescriber and its Supervisor subtype by reading xsi:type. For
		/// example, xsi:type="d:Supervisor", with prefix d declared as the data namespace, builds a
		/// Supervisor. Any other type name, or a name in another namespace, builds a plain
		/// Prescriber. A null element returns null.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Prescriber ExecuteMapPrescriber(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Prescriber target = null;
			
			if (null != source)
			{
				// The attribute is looked up by local name and the XMLSchema-instance namespace.
				// The prefix the document binds to that namespace therefore makes no difference.
				string xsiType = source.GetAttribute(XsiType, XsiNS);
				if (null != xsiType)
				{
					string typeNs = null, typeName = null;
					
					// A prefixed value such as "d:Supervisor" splits into two parts. An unprefixed
					// "Supervisor" gives one part. A value with more than one colon gives three or
					// more parts and goes to the else branch.
					string[] parts = xsiType.Split(':');
					if (2 == parts.Length)
					{
						// The prefix is resolved against the namespace declarations in scope at
						// this element, not at the document root. A prefix that is not declared
						// resolves to something other than the data namespace, so the Supervisor
						// test fails.
						typeNs = source.GetNamespaceOfPrefix(parts[0]);
						typeName = parts[1];
					}
					else
					{
						// With no usable prefix, the type name is read in the element's default
						// namespace. The whole attribute text becomes the name, so it must equal
						// "Supervisor" exactly to select the subtype.
						typeNs = source.GetNamespaceOfPrefix("");
						typeName = xsiType;
					}
					
					// Both parts must be present, and both must match exactly (case-sensitive)
					// before the subtype is chosen. Otherwise control falls through to the
					// Prescriber branch below.
					if (
						(null != typeNs) && (null != typeName)
						&& ("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
						&& (typeName.Equals("Supervisor"))
					)
					{
						// The Supervisor is held in a Prescriber-typed variable, which works
						// because Supervisor derives from Prescriber. It is filled through
						// MapSupervisor so that an override of that hook applies. The early return
						// keeps the plain Prescriber path from also running.
						target = new Dorrezo.Sdk.SureScripts.Data.Supervisor();
						this.MapSupervisor(source, (Dorrezo.Sdk.SureScripts.Data.Supervisor)target);
						return target;
					}
				}
				// This is the fallback for every element not typed as Supervisor, including
				// elements with no xsi:type at all.
				target = new Dorrezo.Sdk.SureScripts.Data.Prescriber();
				this.MapPrescriber(source, target);
			}
			return target;
		}
		/// <summary>
		/// Fills every Prescriber field from the direct children of source. Children are matched by
		/// local name plus the data namespace, in any order. Unknown names and foreign namespaces
		/// are skipped without error. If a scalar element repeats, the last occurrence wins.
		/// MapSupervisor reuses this method, so a change here also changes how Supervisors are
		/// read.
		/// </summary>
		protected virtual void MapPrescriber(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Prescriber target)
		{
			if ((null != source) && (null != target))
			{
				// The foreach casts each child node to XmlElement. The source is therefore
				// expected to hold only element children, because a text, comment or whitespace
				// node cannot be cast.
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Identifications") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// Items are appended to the collection the target already holds rather
						// than replacing it. A second Identifications element therefore adds more
						// identifiers instead of overwriting the first set.
						this.ExecuteMapPrescriberIdentifierCollection(target.Identifications, child);
					}
					else if (child.LocalName.Equals("ClinicName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// InnerText joins the text of all descendants, so any nested markup inside
						// ClinicName is flattened into one string.
						string value = child.InnerText;
						if (null != value)
						{
							target.ClinicName = value;
						}
					}
					else if (child.LocalName.Equals("PrescriberName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// Each name element becomes a new PersonName object. The prescriber name
						// and the agent name below are mapped the same way but stored separately.
						target.PrescriberName = this.ExecuteMapPersonName(child);
					}
					else if (child.LocalName.Equals("PrescriberAgentName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.PrescriberAgentName = this.ExecuteMapPersonName(child);
					}
					else if (child.LocalName.Equals("Address") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The address is mapped by ExecuteMapAddress, the same method that
						// Patient, Pharmacy and DirectoryQuery use. One change there affects all
						// four.
						target.Address = this.ExecuteMapAddress(child);
					}
					else if (child.LocalName.Equals("Email") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Email = value;
						}
					}
					else if (child.LocalName.Equals("PhoneNumbers") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// Phone numbers are collected from PhoneNumberCollectionItem elements
						// anywhere under this child, then added to the target's existing list.
						this.ExecuteMapPhoneNumberCollection(target.PhoneNumbers, child);
					}
					else if (child.LocalName.Equals("Specialty") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The specialty is kept as a coded value, not as text, and is delegated to
						// ExecuteMapCodedValue.
						target.Specialty = this.ExecuteMapCodedValue(child);
					}
				}
			}
		}
		/// <summary>
		/// Builds a PersonName, or returns null for a null element. This Execute/Map pair, like the
		/// others, lets a subclass change either how the object is created or how it is filled.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PersonName ExecuteMapPersonName(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PersonName target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PersonName();
				this.MapPersonName(source, target);
			}
			return target;
		}
		/// <summary>
		/// Copies the five name parts as raw strings. Parts that are absent keep whatever default
		/// the new PersonName has. Nothing is trimmed or validated, so whitespace inside an element
		/// survives as given.
		/// </summary>
		protected virtual void MapPersonName(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PersonName target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("LastName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.LastName = value;
						}
					}
					else if (child.LocalName.Equals("FirstName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.FirstName = value;
						}
					}
					else if (child.LocalName.Equals("Suffix") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Suffix = value;
						}
					}
					else if (child.LocalName.Equals("MiddleName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.MiddleName = value;
						}
					}
					else if (child.LocalName.Equals("Prefix") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Prefix = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Creates a PharmacyIdentifier for each PharmacyIdentifierCollectionItem found by
		/// ExecuteMapPharmacyIdentifierCollection. A null element returns null.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PharmacyIdentifier ExecuteMapPharmacyIdentifier(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PharmacyIdentifier target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PharmacyIdentifier();
				this.MapPharmacyIdentifier(source, target);
			}
			return target;
		}
		/// <summary>
		/// An identifier pairs a coded IdentifierType with a string Value. The Prescriber, Patient
		/// and Provider identifier mappers read the same two children in the same way.
		/// </summary>
		protected virtual void MapPharmacyIdentifier(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PharmacyIdentifier target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("IdentifierType") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.IdentifierType = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Value") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Value = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a Patient, or returns null for a null element. Prescription and RefillRequest
		/// both reach it through their Patient child.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Patient ExecuteMapPatient(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Patient target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Patient();
				this.MapPatient(source, target);
			}
			return target;
		}
		/// <summary>
		/// Fills the identifiers, name, gender, birth date, address, email and phone numbers from
		/// the direct children. Identifiers and phone numbers are appended to the patient's
		/// existing collections. The other fields are assigned, so a repeated element overwrites
		/// the earlier value.
		/// </summary>
		protected virtual void MapPatient(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Patient target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Identifications") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						this.ExecuteMapPatientIdentifierCollection(target.Identifications, child);
					}
					else if (child.LocalName.Equals("Name") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Name = this.ExecuteMapPersonName(child);
					}
					else if (child.LocalName.Equals("Gender") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Gender = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("DateOfBirth") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The date of birth is handed to ExecuteMapPartialDate and stored as a
						// partial date rather than a full date.
						target.DateOfBirth = this.ExecuteMapPartialDate(child);
					}
					else if (child.LocalName.Equals("Address") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Address = this.ExecuteMapAddress(child);
					}
					else if (child.LocalName.Equals("Email") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Email = value;
						}
					}
					else if (child.LocalName.Equals("PhoneNumbers") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						this.ExecuteMapPhoneNumberCollection(target.PhoneNumbers, child);
					}
				}
			}
		}
		/// <summary>
		/// Builds an Address, or returns null for a null element. Prescriber, Patient, Pharmacy and
		/// DirectoryQuery all reach it through their Address child.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Address ExecuteMapAddress(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Address target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Address();
				this.MapAddress(source, target);
			}
			return target;
		}
		/// <summary>
		/// Line1, Line2, City and ZipCode are copied as text. State is read as a coded value.
		/// ZipCode stays a string, so leading zeros are kept.
		/// </summary>
		protected virtual void MapAddress(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Address target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Line1") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Line1 = value;
						}
					}
					else if (child.LocalName.Equals("Line2") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Line2 = value;
						}
					}
					else if (child.LocalName.Equals("City") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.City = value;
						}
					}
					else if (child.LocalName.Equals("State") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.State = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("ZipCode") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.ZipCode = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a Pharmacy, or returns null for a null element. Prescription, RefillRequest and
		/// PharmacyDirectoryEntry all reach it through their Pharmacy child.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Pharmacy ExecuteMapPharmacy(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Pharmacy target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Pharmacy();
				this.MapPharmacy(source, target);
			}
			return target;
		}
		/// <summary>
		/// Reads the pharmacy's identifiers, store details, address, pharmacist names, email and
		/// phone numbers. StoreNumber is kept as text, not a number. Identifiers and phone numbers
		/// are appended to the existing collections.
		/// </summary>
		protected virtual void MapPharmacy(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Pharmacy target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Identifications") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						this.ExecuteMapPharmacyIdentifierCollection(target.Identifications, child);
					}
					else if (child.LocalName.Equals("StoreName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.StoreName = value;
						}
					}
					else if (child.LocalName.Equals("Address") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Address = this.ExecuteMapAddress(child);
					}
					else if (child.LocalName.Equals("PharmacistName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.PharmacistName = this.ExecuteMapPersonName(child);
					}
					else if (child.LocalName.Equals("PharmacistAgentName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.PharmacistAgentName = this.ExecuteMapPersonName(child);
					}
					else if (child.LocalName.Equals("Email") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Email = value;
						}
					}
					else if (child.LocalName.Equals("PhoneNumbers") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						this.ExecuteMapPhoneNumberCollection(target.PhoneNumbers, child);
					}
					else if (child.LocalName.Equals("StoreNumber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.StoreNumber = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds one PhoneNumber for each PhoneNumberCollectionItem found by
		/// ExecuteMapPhoneNumberCollection. A null element returns null.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PhoneNumber ExecuteMapPhoneNumber(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PhoneNumber target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PhoneNumber();
				this.MapPhoneNumber(source, target);
			}
			return target;
		}
		/// <summary>
		/// Number is copied as raw text, with no formatting or digit check. Qualifier is a coded
		/// value.
		/// </summary>
		protected virtual void MapPhoneNumber(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PhoneNumber target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Number") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Number = value;
						}
					}
					else if (child.LocalName.Equals("Qualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Qualifier = this.ExecuteMapCodedValue(child);
					}
				}
			}
		}
		/// <summary>
		/// Builds a Prescription directly, without reading xsi:type. ExecuteMapMessage also calls
		/// MapPrescription when xsi:type names Prescription.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Prescription ExecuteMapPrescription(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Prescription target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Prescription();
				this.MapPrescription(source, target);
			}
			return target;
		}
		/// <summary>
		/// Runs in two passes. MapMessage reads the shared TransportDetail child first. The loop
		/// then reads only the fields that belong to Prescription, so TransportDetail is never read
		/// twice or overwritten here.
		/// </summary>
		protected virtual void MapPrescription(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Prescription target)
		{
			if ((null != source) && (null != target))
			{
				this.MapMessage(source, target);
				
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("PrescriberOrderNumber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.PrescriberOrderNumber = value;
						}
					}
					else if (child.LocalName.Equals("Pharmacy") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Pharmacy = this.ExecuteMapPharmacy(child);
					}
					else if (child.LocalName.Equals("Patient") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Patient = this.ExecuteMapPatient(child);
					}
					else if (child.LocalName.Equals("Prescriber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The Prescriber child goes through the polymorphic ExecuteMapPrescriber.
						// A Prescriber element typed as Supervisor therefore yields a Supervisor
						// instance.
						target.Prescriber = this.ExecuteMapPrescriber(child);
					}
					else if (child.LocalName.Equals("MedicationPrescribed") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.MedicationPrescribed = this.ExecuteMapMedication(child);
					}
					else if (child.LocalName.Equals("Supervisor") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The separate Supervisor child is always built as a Supervisor through
						// ExecuteMapSupervisor, whatever xsi:type it carries.
						target.Supervisor = this.ExecuteMapSupervisor(child);
					}
					else if (child.LocalName.Equals("PrescriptionReferenceNumber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.PrescriptionReferenceNumber = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a Medication, or returns null for a null element. Prescription and RefillRequest
		/// both reach it through their MedicationPrescribed child.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Medication ExecuteMapMedication(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Medication target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Medication();
				this.MapMedication(source, target);
			}
			return target;
		}
		/// <summary>
		/// Maps the drug description and coding, quantity, refills, supply, directions,
		/// substitutions, dates, note, diagnoses and prior authorization. DaysSupply stays a string
		/// with no numeric parsing. WrittenDate and LastFillDate become partial dates. Diagnoses
		/// are appended to the medication's existing collection.
		/// </summary>
		protected virtual void MapMedication(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Medication target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("DrugDescription") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.DrugDescription = value;
						}
					}
					else if (child.LocalName.Equals("DrugCoded") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.DrugCoded = this.ExecuteMapDrug(child);
					}
					else if (child.LocalName.Equals("Quantity") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Quantity = this.ExecuteMapQuantity(child);
					}
					else if (child.LocalName.Equals("Refills") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Refills = this.ExecuteMapRefill(child);
					}
					else if (child.LocalName.Equals("DaysSupply") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.DaysSupply = value;
						}
					}
					else if (child.LocalName.Equals("Directions") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Directions = value;
						}
					}
					else if (child.LocalName.Equals("Substitutions") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Substitutions = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("WrittenDate") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.WrittenDate = this.ExecuteMapPartialDate(child);
					}
					else if (child.LocalName.Equals("Note") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Note = value;
						}
					}
					else if (child.LocalName.Equals("LastFillDate") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.LastFillDate = this.ExecuteMapPartialDate(child);
					}
					else if (child.LocalName.Equals("Diagnoses") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						this.ExecuteMapDiagnosisCollection(target.Diagnoses, child);
					}
					else if (child.LocalName.Equals("PriorAuthorization") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.PriorAuthorization = this.ExecuteMapPriorAuthorization(child);
					}
				}
			}
		}
		/// <summary>
		/// Every collection helper follows this pattern. GetElementsByTagName matches item elements
		/// at any depth below source, in document order, not only direct children, and each match
		/// is appended to target. A null source adds nothing. A null target makes the first Add
		/// throw a NullReferenceException.
		/// </summary>
		protected virtual void ExecuteMapPharmacyIdentifierCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.SureScripts.Data.PharmacyIdentifier> target, System.Xml.XmlElement source)
		{
			if (null != source)
			{
				System.Xml.XmlNodeList children = source.GetElementsByTagName("PharmacyIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				foreach (System.Xml.XmlElement child in children)
				{
					// The item element is never null here, so each match adds one non-null
					// PharmacyIdentifier. For example, three items produce three added entries.
					target.Add(this.ExecuteMapPharmacyIdentifier(child));
				}
			}
		}
		/// <summary>
		/// Appends one PrescriberIdentifier to target for each PrescriberIdentifierCollectionItem
		/// found anywhere below source.
		/// </summary>
		protected virtual void ExecuteMapPrescriberIdentifierCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.SureScripts.Data.PrescriberIdentifier> target, System.Xml.XmlElement source)
		{
			if (null != source)
			{
				System.Xml.XmlNodeList children = source.GetElementsByTagName("PrescriberIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				foreach (System.Xml.XmlElement child in children)
				{
					target.Add(this.ExecuteMapPrescriberIdentifier(child));
				}
			}
		}
		/// <summary>
		/// Appends one PhoneNumber to target for each PhoneNumberCollectionItem found anywhere
		/// below source. Prescriber, Patient and Pharmacy all share this helper.
		/// </summary>
		protected virtual void ExecuteMapPhoneNumberCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.SureScripts.Data.PhoneNumber> target, System.Xml.XmlElement source)
		{
			if (null != source)
			{
				System.Xml.XmlNodeList children = source.GetElementsByTagName("PhoneNumberCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				foreach (System.Xml.XmlElement child in children)
				{
					target.Add(this.ExecuteMapPhoneNumber(child));
				}
			}
		}
		/// <summary>
		/// Builds a PrescriberIdentifier, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PrescriberIdentifier ExecuteMapPrescriberIdentifier(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PrescriberIdentifier target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PrescriberIdentifier();
				this.MapPrescriberIdentifier(source, target);
			}
			return target;
		}
		/// <summary>
		/// Reads the coded IdentifierType and the text Value. If either element repeats, its last
		/// occurrence is the one kept.
		/// </summary>
		protected virtual void MapPrescriberIdentifier(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PrescriberIdentifier target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("IdentifierType") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.IdentifierType = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Value") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Value = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a Drug from the DrugCoded child of a Medication, or returns null for a null
		/// element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Drug ExecuteMapDrug(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Drug target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Drug();
				this.MapDrug(source, target);
			}
			return target;
		}
		/// <summary>
		/// ProductCode, Strength and DrugDbCode stay strings. Their qualifiers, the dosage form and
		/// the strength units are coded values. Each code is paired with its qualifier only by
		/// field name, and the code does not check that a qualifier exists.
		/// </summary>
		protected virtual void MapDrug(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Drug target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("ProductCode") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.ProductCode = value;
						}
					}
					else if (child.LocalName.Equals("ProductCodeQualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.ProductCodeQualifier = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("DosageForm") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.DosageForm = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Strength") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Strength = value;
						}
					}
					else if (child.LocalName.Equals("StrengthUnits") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.StrengthUnits = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("DrugDbCode") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.DrugDbCode = value;
						}
					}
					else if (child.LocalName.Equals("DrugDbCodeQualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.DrugDbCodeQualifier = this.ExecuteMapCodedValue(child);
					}
				}
			}
		}
		/// <summary>
		/// Builds a Quantity, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Quantity ExecuteMapQuantity(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Quantity target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Quantity();
				this.MapQuantity(source, target);
			}
			return target;
		}
		/// <summary>
		/// Value is kept as text, so a quantity such as "30.5" is not parsed. Parsing and range
		/// checks, if any, happen outside this mapper.
		/// </summary>
		protected virtual void MapQuantity(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Quantity target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Qualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Qualifier = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Value") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Value = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a Refill, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Refill ExecuteMapRefill(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Refill target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Refill();
				this.MapRefill(source, target);
			}
			return target;
		}
		/// <summary>
		/// The refill count is read into Quantity as a string, and Qualifier is a coded value.
		/// </summary>
		protected virtual void MapRefill(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Refill target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Qualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Qualifier = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Quantity") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Quantity = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Always builds a Supervisor and never consults xsi:type, unlike ExecuteMapPrescriber.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Supervisor ExecuteMapSupervisor(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Supervisor target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Supervisor();
				this.MapSupervisor(source, target);
			}
			return target;
		}
		/// <summary>
		/// A Supervisor carries exactly the fields a Prescriber reads. Any Supervisor-only child
		/// element would need its own branch here.
		/// </summary>
		protected virtual void MapSupervisor(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Supervisor target)
		{
			if ((null != source) && (null != target))
			{
				this.MapPrescriber(source, target);
			}
		}
		/// <summary>
		/// Appends one PatientIdentifier to target for each PatientIdentifierCollectionItem found
		/// anywhere below source.
		/// </summary>
		protected virtual void ExecuteMapPatientIdentifierCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.SureScripts.Data.PatientIdentifier> target, System.Xml.XmlElement source)
		{
			if (null != source)
			{
				System.Xml.XmlNodeList children = source.GetElementsByTagName("PatientIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				foreach (System.Xml.XmlElement child in children)
				{
					target.Add(this.ExecuteMapPatientIdentifier(child));
				}
			}
		}
		/// <summary>
		/// Builds a PriorAuthorization, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PriorAuthorization ExecuteMapPriorAuthorization(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PriorAuthorization target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PriorAuthorization();
				this.MapPriorAuthorization(source, target);
			}
			return target;
		}
		/// <summary>
		/// Reads the coded Qualifier and the text Value, the same shape as the identifier types.
		/// </summary>
		protected virtual void MapPriorAuthorization(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PriorAuthorization target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Qualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Qualifier = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Value") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Value = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Appends one Diagnosis to target for each DiagnosisCollectionItem found anywhere below
		/// source.
		/// </summary>
		protected virtual void ExecuteMapDiagnosisCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.SureScripts.Data.Diagnosis> target, System.Xml.XmlElement source)
		{
			if (null != source)
			{
				System.Xml.XmlNodeList children = source.GetElementsByTagName("DiagnosisCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				foreach (System.Xml.XmlElement child in children)
				{
					target.Add(this.ExecuteMapDiagnosis(child));
				}
			}
		}
		/// <summary>
		/// Builds a Diagnosis, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Diagnosis ExecuteMapDiagnosis(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Diagnosis target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Diagnosis();
				this.MapDiagnosis(source, target);
			}
			return target;
		}
		/// <summary>
		/// The clinical-information qualifier and the primary and secondary diagnosis qualifiers
		/// are coded values. The two diagnosis values are plain strings, paired with their
		/// qualifiers only by field name.
		/// </summary>
		protected virtual void MapDiagnosis(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Diagnosis target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("ClinicalInformationQualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.ClinicalInformationQualifier = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("PrimaryDiagnosisQualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.PrimaryDiagnosisQualifier = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("SecondaryDiagnosisQualifier") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.SecondaryDiagnosisQualifier = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("PrimaryDiagnosisValue") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.PrimaryDiagnosisValue = value;
						}
					}
					else if (child.LocalName.Equals("SecondaryDiagnosisValue") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.SecondaryDiagnosisValue = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a RefillRequest directly. The same mapper is used for a RefillResponse Subject
		/// and for messages whose xsi:type names RefillRequest.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.RefillRequest ExecuteMapRefillRequest(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.RefillRequest target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.RefillRequest();
				this.MapRefillRequest(source, target);
			}
			return target;
		}
		/// <summary>
		/// MapMessage runs first to read TransportDetail. The loop then reads the request's own
		/// references, parties, medication and patient. Prescriber resolves polymorphically, while
		/// Supervisor is always built as a Supervisor.
		/// </summary>
		protected virtual void MapRefillRequest(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.RefillRequest target)
		{
			if ((null != source) && (null != target))
			{
				this.MapMessage(source, target);
				
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("PrescriptionReferenceNumber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.PrescriptionReferenceNumber = value;
						}
					}
					else if (child.LocalName.Equals("PrescriberOrderNumber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.PrescriberOrderNumber = value;
						}
					}
					else if (child.LocalName.Equals("Pharmacy") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Pharmacy = this.ExecuteMapPharmacy(child);
					}
					else if (child.LocalName.Equals("Prescriber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Prescriber = this.ExecuteMapPrescriber(child);
					}
					else if (child.LocalName.Equals("Supervisor") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Supervisor = this.ExecuteMapSupervisor(child);
					}
					else if (child.LocalName.Equals("MedicationPrescribed") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.MedicationPrescribed = this.ExecuteMapMedication(child);
					}
					else if (child.LocalName.Equals("Patient") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Patient = this.ExecuteMapPatient(child);
					}
				}
			}
		}
		/// <summary>
		/// DirectoryEntry has no plain fallback. The result is a PrescriberDirectoryEntry or a
		/// PharmacyDirectoryEntry only when xsi:type names one of them in the data namespace. In
		/// every other case the method returns null. For example,
		/// xsi:type="d:PharmacyDirectoryEntry", with d declared as the data namespace, yields a
		/// PharmacyDirectoryEntry.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.DirectoryEntry ExecuteMapDirectoryEntry(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.DirectoryEntry target = null;
			
			if (null != source)
			{
				string xsiType = source.GetAttribute(XsiType, XsiNS);
				if (null != xsiType)
				{
					string typeNs = null, typeName = null;
					
					// The type name is split on the colon the same way as in ExecuteMapPrescriber.
					// A prefixed value resolves its prefix at this element, and an unprefixed one
					// uses the default namespace.
					string[] parts = xsiType.Split(':');
					if (2 == parts.Length)
					{
						typeNs = source.GetNamespaceOfPrefix(parts[0]);
						typeName = parts[1];
					}
					else
					{
						typeNs = source.GetNamespaceOfPrefix("");
						typeName = xsiType;
					}
					
					if ((null != typeNs) && (null != typeName))
					{
						if (
							("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
							&& (typeName.Equals("PrescriberDirectoryEntry"))
						)
						{
							// The derived mapper runs MapDirectoryEntry first, so the shared
							// Information child is filled as well as the prescriber-specific
							// fields.
							target = new Dorrezo.Sdk.SureScripts.Data.PrescriberDirectoryEntry();
							this.MapPrescriberDirectoryEntry(source, (Dorrezo.Sdk.SureScripts.Data.PrescriberDirectoryEntry)target);
							return target;
						}
						if (
							("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
							&& (typeName.Equals("PharmacyDirectoryEntry"))
						)
						{
							target = new Dorrezo.Sdk.SureScripts.Data.PharmacyDirectoryEntry();
							this.MapPharmacyDirectoryEntry(source, (Dorrezo.Sdk.SureScripts.Data.PharmacyDirectoryEntry)target);
							return target;
						}
					}
				}
			}
			// Reached only when neither type name matched. A caller such as
			// ExecuteMapDirectoryEntryCollection therefore receives null for an unrecognised
			// entry.
			return target;
		}
		/// <summary>
		/// This is the shared base step for both directory entry kinds, and it reads only the
		/// Information child. Both derived mappers call it before reading their own children.
		/// </summary>
		protected virtual void MapDirectoryEntry(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.DirectoryEntry target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Information") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Information = this.ExecuteMapDirectoryInformation(child);
					}
				}
			}
		}
		/// <summary>
		/// Because ExecuteMapDirectoryEntry returns null for an item with no recognised xsi:type,
		/// the Providers list can contain null entries alongside typed ones.
		/// </summary>
		protected virtual void ExecuteMapDirectoryEntryCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.SureScripts.Data.DirectoryEntry> target, System.Xml.XmlElement source)
		{
			if (null != source)
			{
				System.Xml.XmlNodeList children = source.GetElementsByTagName("DirectoryEntryCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				foreach (System.Xml.XmlElement child in children)
				{
					target.Add(this.ExecuteMapDirectoryEntry(child));
				}
			}
		}
		/// <summary>
		/// Builds a DirectoryInformation, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.DirectoryInformation ExecuteMapDirectoryInformation(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.DirectoryInformation target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.DirectoryInformation();
				this.MapDirectoryInformation(source, target);
			}
			return target;
		}
		/// <summary>
		/// The portal IDs and the fax portal name are copied as text. Both service levels become
		/// ServiceLevelFlags objects. The active times are parsed as dates.
		/// </summary>
		protected virtual void MapDirectoryInformation(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.DirectoryInformation target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("PortalId") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.PortalId = value;
						}
					}
					else if (child.LocalName.Equals("BackupPortalId") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.BackupPortalId = value;
						}
					}
					else if (child.LocalName.Equals("FaxPortalName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.FaxPortalName = value;
						}
					}
					else if (child.LocalName.Equals("ServiceLevel") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.ServiceLevel = this.ExecuteMapServiceLevelFlags(child);
					}
					else if (child.LocalName.Equals("DefaultLocationServiceLevel") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.DefaultLocationServiceLevel = this.ExecuteMapServiceLevelFlags(child);
					}
					else if (child.LocalName.Equals("ActiveStartTime") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							// Convert.ToDateTime parses with the current thread's date format. The
							// same text can therefore read differently under different cultures,
							// and text it cannot parse throws a FormatException, which ends the
							// whole mapping.
							target.ActiveStartTime = System.Convert.ToDateTime(value, System.Globalization.DateTimeFormatInfo.CurrentInfo);
						}
					}
					else if (child.LocalName.Equals("ActiveEndTime") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.ActiveEndTime = System.Convert.ToDateTime(value, System.Globalization.DateTimeFormatInfo.CurrentInfo);
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a PharmacyDirectoryEntry directly, without reading xsi:type.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PharmacyDirectoryEntry ExecuteMapPharmacyDirectoryEntry(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PharmacyDirectoryEntry target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PharmacyDirectoryEntry();
				this.MapPharmacyDirectoryEntry(source, target);
			}
			return target;
		}
		/// <summary>
		/// MapDirectoryEntry runs first for Information. The loop then reads the pharmacy, its
		/// 24-hour code and its cross street.
		/// </summary>
		protected virtual void MapPharmacyDirectoryEntry(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PharmacyDirectoryEntry target)
		{
			if ((null != source) && (null != target))
			{
				this.MapDirectoryEntry(source, target);
				
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Pharmacy") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Pharmacy = this.ExecuteMapPharmacy(child);
					}
					else if (child.LocalName.Equals("TwentyFourHoursCode") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.TwentyFourHoursCode = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("CrossStreet") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.CrossStreet = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a PrescriberDirectoryEntry directly, without reading xsi:type.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PrescriberDirectoryEntry ExecuteMapPrescriberDirectoryEntry(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PrescriberDirectoryEntry target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PrescriberDirectoryEntry();
				this.MapPrescriberDirectoryEntry(source, target);
			}
			return target;
		}
		/// <summary>
		/// MapDirectoryEntry runs first for Information. The loop then reads the nested prescriber,
		/// which can resolve to a Supervisor through xsi:type, and the authorizing name.
		/// </summary>
		protected virtual void MapPrescriberDirectoryEntry(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PrescriberDirectoryEntry target)
		{
			if ((null != source) && (null != target))
			{
				this.MapDirectoryEntry(source, target);
				
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Prescriber") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Prescriber = this.ExecuteMapPrescriber(child);
					}
					else if (child.LocalName.Equals("DeaAuthorizingName") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.DeaAuthorizingName = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a DirectoryQuery directly. ExecuteMapQuery also calls MapDirectoryQuery when
		/// xsi:type names DirectoryQuery.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.DirectoryQuery ExecuteMapDirectoryQuery(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.DirectoryQuery target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.DirectoryQuery();
				this.MapDirectoryQuery(source, target);
			}
			return target;
		}
		/// <summary>
		/// MapQuery runs first to read TransportDetail. The loop then reads the query's own search
		/// criteria, and identifiers are appended to the existing Identifiers collection.
		/// </summary>
		protected virtual void MapDirectoryQuery(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.DirectoryQuery target)
		{
			if ((null != source) && (null != target))
			{
				this.MapQuery(source, target);
				
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("DirectoryInformation") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The child is named DirectoryInformation but is read as
						// SearchDirectorySettings, which has only a service level and active
						// times. It is not read as the DirectoryInformation type.
						target.DirectoryInformation = this.ExecuteMapSearchDirectorySettings(child);
					}
					else if (child.LocalName.Equals("Taxonomy") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Taxonomy = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Identifiers") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						this.ExecuteMapProviderIdentifierCollection(target.Identifiers, child);
					}
					else if (child.LocalName.Equals("Address") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Address = this.ExecuteMapAddress(child);
					}
				}
			}
		}
		/// <summary>
		/// Builds the search settings for a DirectoryQuery, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.SearchDirectorySettings ExecuteMapSearchDirectorySettings(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.SearchDirectorySettings target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.SearchDirectorySettings();
				this.MapSearchDirectorySettings(source, target);
			}
			return target;
		}
		/// <summary>
		/// Reads the same ServiceLevel and active-time children as MapDirectoryInformation, with
		/// the same culture-dependent date parsing and the same FormatException on text that cannot
		/// be parsed.
		/// </summary>
		protected virtual void MapSearchDirectorySettings(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.SearchDirectorySettings target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("ServiceLevel") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.ServiceLevel = this.ExecuteMapServiceLevelFlags(child);
					}
					else if (child.LocalName.Equals("ActiveStartTime") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.ActiveStartTime = System.Convert.ToDateTime(value, System.Globalization.DateTimeFormatInfo.CurrentInfo);
						}
					}
					else if (child.LocalName.Equals("ActiveEndTime") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.ActiveEndTime = System.Convert.ToDateTime(value, System.Globalization.DateTimeFormatInfo.CurrentInfo);
						}
					}
				}
			}
		}
		/// <summary>
		/// Creates a ProviderIdentifier for each ProviderIdentifierCollectionItem found by
		/// ExecuteMapProviderIdentifierCollection. A null element returns null.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.ProviderIdentifier ExecuteMapProviderIdentifier(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.ProviderIdentifier target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.ProviderIdentifier();
				this.MapProviderIdentifier(source, target);
			}
			return target;
		}
		/// <summary>
		/// Reads the coded IdentifierType and the text Value, the same as the other identifier
		/// mappers.
		/// </summary>
		protected virtual void MapProviderIdentifier(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.ProviderIdentifier target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("IdentifierType") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.IdentifierType = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Value") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Value = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Appends one ProviderIdentifier to target for each ProviderIdentifierCollectionItem found
		/// anywhere below source.
		/// </summary>
		protected virtual void ExecuteMapProviderIdentifierCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.SureScripts.Data.ProviderIdentifier> target, System.Xml.XmlElement source)
		{
			if (null != source)
			{
				System.Xml.XmlNodeList children = source.GetElementsByTagName("ProviderIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				foreach (System.Xml.XmlElement child in children)
				{
					target.Add(this.ExecuteMapProviderIdentifier(child));
				}
			}
		}
		/// <summary>
		/// Query, like DirectoryEntry, has no plain fallback. The result is a DirectoryQuery or a
		/// DirectoryDownloadQuery only when xsi:type names one of them in the data namespace.
		/// Otherwise the method returns null.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Query ExecuteMapQuery(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Query target = null;
			
			if (null != source)
			{
				string xsiType = source.GetAttribute(XsiType, XsiNS);
				if (null != xsiType)
				{
					string typeNs = null, typeName = null;
					
					string[] parts = xsiType.Split(':');
					if (2 == parts.Length)
					{
						typeNs = source.GetNamespaceOfPrefix(parts[0]);
						typeName = parts[1];
					}
					else
					{
						typeNs = source.GetNamespaceOfPrefix("");
						typeName = xsiType;
					}
					
					if ((null != typeNs) && (null != typeName))
					{
						if (
							("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
							&& (typeName.Equals("DirectoryQuery"))
						)
						{
							// The cast is needed because target is declared as Query. The derived
							// mapper runs MapQuery itself, so TransportDetail is filled.
							target = new Dorrezo.Sdk.SureScripts.Data.DirectoryQuery();
							this.MapDirectoryQuery(source, (Dorrezo.Sdk.SureScripts.Data.DirectoryQuery)target);
							return target;
						}
						if (
							("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
							&& (typeName.Equals("DirectoryDownloadQuery"))
						)
						{
							target = new Dorrezo.Sdk.SureScripts.Data.DirectoryDownloadQuery();
							this.MapDirectoryDownloadQuery(source, (Dorrezo.Sdk.SureScripts.Data.DirectoryDownloadQuery)target);
							return target;
						}
					}
				}
			}
			return target;
		}
		/// <summary>
		/// This is the base step for both query kinds. TransportDetail is the only child it reads,
		/// and the derived mappers call it before their own loops.
		/// </summary>
		protected virtual void MapQuery(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Query target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("TransportDetail") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.TransportDetail = this.ExecuteMapTransportDetail(child);
					}
				}
			}
		}
		/// <summary>
		/// Builds a PatientIdentifier for each PatientIdentifierCollectionItem found by
		/// ExecuteMapPatientIdentifierCollection. A null element returns null.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.PatientIdentifier ExecuteMapPatientIdentifier(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.PatientIdentifier target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.PatientIdentifier();
				this.MapPatientIdentifier(source, target);
			}
			return target;
		}
		/// <summary>
		/// Reads the coded IdentifierType and the text Value. If either element repeats, its last
		/// occurrence is the one kept.
		/// </summary>
		protected virtual void MapPatientIdentifier(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.PatientIdentifier target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("IdentifierType") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.IdentifierType = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Value") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Value = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Chooses a RefillResponse, RefillRequest or Prescription from xsi:type, tested in that
		/// order. An element with any other type, or with none, yields null because Message has no
		/// plain fallback here.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Message ExecuteMapMessage(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Message target = null;
			
			if (null != source)
			{
				string xsiType = source.GetAttribute(XsiType, XsiNS);
				if (null != xsiType)
				{
					string typeNs = null, typeName = null;
					
					string[] parts = xsiType.Split(':');
					if (2 == parts.Length)
					{
						typeNs = source.GetNamespaceOfPrefix(parts[0]);
						typeName = parts[1];
					}
					else
					{
						typeNs = source.GetNamespaceOfPrefix("");
						typeName = xsiType;
					}
					
					if ((null != typeNs) && (null != typeName))
					{
						if (
							("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
							&& (typeName.Equals("RefillResponse"))
						)
						{
							target = new Dorrezo.Sdk.SureScripts.Data.RefillResponse();
							this.MapRefillResponse(source, (Dorrezo.Sdk.SureScripts.Data.RefillResponse)target);
							return target;
						}
						if (
							("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
							&& (typeName.Equals("RefillRequest"))
						)
						{
							target = new Dorrezo.Sdk.SureScripts.Data.RefillRequest();
							this.MapRefillRequest(source, (Dorrezo.Sdk.SureScripts.Data.RefillRequest)target);
							return target;
						}
						if (
							("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data".Equals(typeNs))
							&& (typeName.Equals("Prescription"))
						)
						{
							target = new Dorrezo.Sdk.SureScripts.Data.Prescription();
							this.MapPrescription(source, (Dorrezo.Sdk.SureScripts.Data.Prescription)target);
							return target;
						}
					}
				}
			}
			return target;
		}
		/// <summary>
		/// This is the base step shared by Prescription, RefillRequest and RefillResponse. It reads
		/// only TransportDetail, and each derived mapper calls it before its own loop.
		/// </summary>
		protected virtual void MapMessage(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Message target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("TransportDetail") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.TransportDetail = this.ExecuteMapTransportDetail(child);
					}
				}
			}
		}
		/// <summary>
		/// Maps the element's trimmed text to an enum member by exact, case-sensitive match. For
		/// example, " Denied " becomes Denied, while "denied" or "Pending" matches nothing and
		/// falls through to the zero value.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.RefillResponseType ExecuteMapRefillResponseType(System.Xml.XmlElement source)
		{
			if (null != source)
			{
				string value = source.InnerText;
				if (null != value)
				{
					value = value.Trim();
					if (value.Equals("Approved"))
					{
						return Dorrezo.Sdk.SureScripts.Data.RefillResponseType.Approved;
					}
					if (value.Equals("Denied"))
					{
						return Dorrezo.Sdk.SureScripts.Data.RefillResponseType.Denied;
					}
					if (value.Equals("DeniedNewPrescriptionToFollow"))
					{
						return Dorrezo.Sdk.SureScripts.Data.RefillResponseType.DeniedNewPrescriptionToFollow;
					}
					if (value.Equals("ApprovedWithChanges"))
					{
						return Dorrezo.Sdk.SureScripts.Data.RefillResponseType.ApprovedWithChanges;
					}
				}
			}
			// Unmatched text, and a null element, both produce the enum's zero value. Callers
			// cannot tell these cases apart from a real member that happens to have that value.
			return 0;
		}
		/// <summary>
		/// Builds an Error from a Receipt's ErrorDetail child, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Error ExecuteMapError(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Error target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Error();
				this.MapError(source, target);
			}
			return target;
		}
		/// <summary>
		/// Both the returned code and its description code are read as coded values. No free text
		/// is read.
		/// </summary>
		protected virtual void MapError(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Error target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("ReturnedCode") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.ReturnedCode = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("DescriptionCode") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.DescriptionCode = this.ExecuteMapCodedValue(child);
					}
				}
			}
		}
		/// <summary>
		/// Builds a Receipt, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.Receipt ExecuteMapReceipt(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Receipt target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.Receipt();
				this.MapReceipt(source, target);
			}
			return target;
		}
		/// <summary>
		/// A Receipt reads TransportDetail inside its own loop rather than through MapMessage. It
		/// also reads the status, the optional error detail and the description.
		/// </summary>
		protected virtual void MapReceipt(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.Receipt target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("TransportDetail") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.TransportDetail = this.ExecuteMapTransportDetail(child);
					}
					else if (child.LocalName.Equals("Status") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The status text becomes a MessageStatus. Unrecognised text yields the
						// enum's zero value.
						target.Status = this.ExecuteMapMessageStatus(child);
					}
					else if (child.LocalName.Equals("ErrorDetail") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.ErrorDetail = this.ExecuteMapError(child);
					}
					else if (child.LocalName.Equals("Description") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Description = value;
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a RefillResponse directly. ExecuteMapMessage also calls MapRefillResponse when
		/// xsi:type names RefillResponse.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.RefillResponse ExecuteMapRefillResponse(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.RefillResponse target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.RefillResponse();
				this.MapRefillResponse(source, target);
			}
			return target;
		}
		/// <summary>
		/// MapMessage runs first to read TransportDetail. The loop then reads the nested request,
		/// the response type, the note and the denial details.
		/// </summary>
		protected virtual void MapRefillResponse(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.RefillResponse target)
		{
			if ((null != source) && (null != target))
			{
				this.MapMessage(source, target);
				
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Subject") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The Subject is read as a full RefillRequest, including its own
						// TransportDetail. Its xsi:type is not consulted.
						target.Subject = this.ExecuteMapRefillRequest(child);
					}
					else if (child.LocalName.Equals("ResponseType") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The response type is text mapped to an enum. A value that does not match
						// exactly becomes the zero value and raises no error.
						target.ResponseType = this.ExecuteMapRefillResponseType(child);
					}
					else if (child.LocalName.Equals("Note") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Note = value;
						}
					}
					else if (child.LocalName.Equals("DenialReason") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.DenialReason = value;
						}
					}
					else if (child.LocalName.Equals("DenialReasonCode") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.DenialReasonCode = this.ExecuteMapCodedValue(child);
					}
				}
			}
		}
		/// <summary>
		/// The transport values are gathered first by GetTransportDetailConstructorSetter and
		/// passed into the TransportDetail constructor, rather than being set on the object
		/// afterwards. MapTransportDetail then runs as a post-construction hook.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.TransportDetail ExecuteMapTransportDetail(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.TransportDetail target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.TransportDetail(this.GetTransportDetailConstructorSetter(source));
				this.MapTransportDetail(source, target);
			}
			return target;
		}
		/// <summary>
		/// Overridable step that runs after construction. The To, From, message ID and sent time
		/// have already been supplied through the constructor setter.
		/// </summary>
		protected virtual void MapTransportDetail(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.TransportDetail target)
		{
			if ((null != source))
			{}
		}
		/// <summary>
		/// Collects the To, From, message ID, related message ID and sent time into a private
		/// holder for the TransportDetail constructor. It is not virtual, so a subclass cannot
		/// change which values are collected. A null element returns null.
		/// </summary>
		protected Dorrezo.Sdk.SureScripts.Data.Internal.ITransportDetailInitialize GetTransportDetailConstructorSetter(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.Internal.ITransportDetailInitialize tgt = null;
			
			if (null != source)
			{
				// A new holder is created for each call, so values from one element never carry
				// into another TransportDetail.
				tgt = new TransportDetailInitialize();
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("To") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							tgt.To = value;
						}
					}
					else if (child.LocalName.Equals("From") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							tgt.From = value;
						}
					}
					else if (child.LocalName.Equals("MessageId") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							tgt.MessageId = value;
						}
					}
					else if (child.LocalName.Equals("RelatesToMessageId") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							tgt.RelatesToMessageId = value;
						}
					}
					else if (child.LocalName.Equals("SentTime") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						// The sent time is read as a partial date-time through
						// ExecuteMapPartialDateTime, not parsed with Convert.ToDateTime.
						tgt.SentTime = this.ExecuteMapPartialDateTime(child);
					}
				}
			}
			return tgt;
		}
		/// <summary>
		/// Builds a DirectoryDownloadQuery directly, without reading xsi:type.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.DirectoryDownloadQuery ExecuteMapDirectoryDownloadQuery(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.DirectoryDownloadQuery target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.DirectoryDownloadQuery();
				this.MapDirectoryDownloadQuery(source, target);
			}
			return target;
		}
		/// <summary>
		/// MapQuery runs first for TransportDetail. The loop then reads the taxonomy, the version
		/// as a coded value and the directory date as a partial date.
		/// </summary>
		protected virtual void MapDirectoryDownloadQuery(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.DirectoryDownloadQuery target)
		{
			if ((null != source) && (null != target))
			{
				this.MapQuery(source, target);
				
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Taxonomy") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Taxonomy = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("Version") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Version = this.ExecuteMapCodedValue(child);
					}
					else if (child.LocalName.Equals("DirectoryDate") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.DirectoryDate = this.ExecuteMapPartialDate(child);
					}
				}
			}
		}
		/// <summary>
		/// Builds the service-level flags for directory information or search settings, or returns
		/// null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.ServiceLevelFlags ExecuteMapServiceLevelFlags(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.ServiceLevelFlags target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.ServiceLevelFlags();
				this.MapServiceLevelFlags(source, target);
			}
			return target;
		}
		/// <summary>
		/// Each of the six flags is parsed with Convert.ToBoolean. It accepts "true" or "false" in
		/// any letter case, with surrounding whitespace, so " True " becomes true. Text such as "1"
		/// or "yes" throws a FormatException. A missing flag element keeps the object's default.
		/// </summary>
		protected virtual void MapServiceLevelFlags(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.ServiceLevelFlags target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("NewPrescription") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.NewPrescription = System.Convert.ToBoolean(value, System.Globalization.CultureInfo.InvariantCulture);
						}
					}
					else if (child.LocalName.Equals("Refill") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Refill = System.Convert.ToBoolean(value, System.Globalization.CultureInfo.InvariantCulture);
						}
					}
					else if (child.LocalName.Equals("ChangePrescription") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.ChangePrescription = System.Convert.ToBoolean(value, System.Globalization.CultureInfo.InvariantCulture);
						}
					}
					else if (child.LocalName.Equals("CancelPrescription") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.CancelPrescription = System.Convert.ToBoolean(value, System.Globalization.CultureInfo.InvariantCulture);
						}
					}
					else if (child.LocalName.Equals("MedicationHistory") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.MedicationHistory = System.Convert.ToBoolean(value, System.Globalization.CultureInfo.InvariantCulture);
						}
					}
					else if (child.LocalName.Equals("Eligibility") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Eligibility = System.Convert.ToBoolean(value, System.Globalization.CultureInfo.InvariantCulture);
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds a DirectoryQueryResult, or returns null for a null element.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.DirectoryQueryResult ExecuteMapDirectoryQueryResult(System.Xml.XmlElement source)
		{
			Dorrezo.Sdk.SureScripts.Data.DirectoryQueryResult target = null;
			
			if (null != source)
			{
				target = new Dorrezo.Sdk.SureScripts.Data.DirectoryQueryResult();
				this.MapDirectoryQueryResult(source, target);
			}
			return target;
		}
		/// <summary>
		/// Reads the note, the provider entries, the more-records flag, TransportDetail and the
		/// origin. Providers are appended through ExecuteMapDirectoryEntryCollection, which can add
		/// null for entries with no recognised xsi:type.
		/// </summary>
		protected virtual void MapDirectoryQueryResult(System.Xml.XmlElement source, Dorrezo.Sdk.SureScripts.Data.DirectoryQueryResult target)
		{
			if ((null != source) && (null != target))
			{
				foreach (System.Xml.XmlElement child in source.ChildNodes)
				{
					if (child.LocalName.Equals("Note") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							target.Note = value;
						}
					}
					else if (child.LocalName.Equals("Providers") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						this.ExecuteMapDirectoryEntryCollection(target.Providers, child);
					}
					else if (child.LocalName.Equals("MoreRecordsAvailable") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						string value = child.InnerText;
						if (null != value)
						{
							// The flag uses the same Boolean parsing as the service-level flags.
							// Text other than true or false, in any case, throws a
							// FormatException.
							target.MoreRecordsAvailable = System.Convert.ToBoolean(value, System.Globalization.CultureInfo.InvariantCulture);
						}
					}
					else if (child.LocalName.Equals("TransportDetail") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.TransportDetail = this.ExecuteMapTransportDetail(child);
					}
					else if (child.LocalName.Equals("Origin") && child.NamespaceURI.Equals("http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data"))
					{
						target.Origin = this.ExecuteMapOriginType(child);
					}
				}
			}
		}
		/// <summary>
		/// Maps the trimmed text "Connector" or "Online" to its enum member by exact,
		/// case-sensitive match. Any other text, or a null element, returns the enum's zero value.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.OriginType ExecuteMapOriginType(System.Xml.XmlElement source)
		{
			if (null != source)
			{
				string value = source.InnerText;
				if (null != value)
				{
					value = value.Trim();
					if (value.Equals("Connector"))
					{
						return Dorrezo.Sdk.SureScripts.Data.OriginType.Connector;
					}
					if (value.Equals("Online"))
					{
						return Dorrezo.Sdk.SureScripts.Data.OriginType.Online;
					}
				}
			}
			return 0;
		}
		/// <summary>
		/// Maps the trimmed text "Pending", "Error", "Acknowledged" or "Rejected" by exact,
		/// case-sensitive match. Anything else returns the enum's zero value. For example,
		/// "ACKNOWLEDGED" does not match.
		/// </summary>
		public virtual Dorrezo.Sdk.SureScripts.Data.MessageStatus ExecuteMapMessageStatus(System.Xml.XmlElement source)
		{
			if (null != source)
			{
				string value = source.InnerText;
				if (null != value)
				{
					value = value.Trim();
					if (value.Equals("Pending"))
					{
						return Dorrezo.Sdk.SureScripts.Data.MessageStatus.Pending;
					}
					if (value.Equals("Error"))
					{
						return Dorrezo.Sdk.SureScripts.Data.MessageStatus.Error;
					}
					if (value.Equals("Acknowledged"))
					{
						return Dorrezo.Sdk.SureScripts.Data.MessageStatus.Acknowledged;
					}
					if (value.Equals("Rejected"))
					{
						return Dorrezo.Sdk.SureScripts.Data.MessageStatus.Rejected;
					}
				}
			}
			return 0;
		}
		/// <summary>
		/// Plain holder for the constructor arguments of TransportDetail.
		/// GetTransportDetailConstructorSetter fills it, and the instance is then passed to the
		/// TransportDetail constructor. Because it is private, a subclass cannot create it,
		/// although it can override ExecuteMapTransportDetail.
		/// </summary>
		private class TransportDetailInitialize : Dorrezo.Sdk.SureScripts.Data.Internal.ITransportDetailInitialize
		{
			private string _To;
			public string To
			{
				get
				{
					return this._To;
				}
				set
				{
					this._To = value;
				}
			}
			private string _From;
			public string From
			{
				get
				{
					return this._From;
				}
				set
				{
					this._From = value;
				}
			}
			private string _MessageId;
			public string MessageId
			{
				get
				{
					return this._MessageId;
				}
				set
				{
					this._MessageId = value;
				}
			}
			private string _RelatesToMessageId;
			public string RelatesToMessageId
			{
				get
				{
					return this._RelatesToMessageId;
				}
				set
				{
					this._RelatesToMessageId = value;
				}
			}
			/// <summary>
			/// Holds the sent time as a partial date-time, in the form ExecuteMapPartialDateTime
			/// returns.
			/// </summary>
			private Dorrezo.Sdk.Common.PartialDateTime _SentTime;
			public Dorrezo.Sdk.Common.PartialDateTime SentTime
			{
				get
				{
					return this._SentTime;
				}
				set
				{
					this._SentTime = value;
				}
			}
		}
	}
}
