/*
 * Sends an immunization query to a registry for one patient and turns the registry's reply into
 * results for the caller. QueryPatient loads the registry settings into the shared
 * registrySettings field. It then builds a VXQ^V01 message from the MSH, QRD and QRF builders,
 * sends it through a transport chosen per registry, and parses the reply with the same Symphonia
 * instance. The reply's MSH type picks the outcome: a vaccine reply is parsed order by order and
 * imported, a patient list is returned for duplicates, and an acknowledgement or unknown type
 * becomes a SoapException. Every builder and parser that reads registrySettings depends on
 * QueryPatient having loaded it first.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Web;
using System.Web.Services;
using Galrano.Rosetta.ImmunizationService.Classes;
using GalraNo.Interfaces.ImmServiceAdmin.ConfigData;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta;
using GalraNo.Rosetta.RosettaCoreInterfaces.Interface;
using Dravonix.Symphonia3;
using GalraNo.EMR.Lab.BLL.Orders;
using System.Web.Services.Protocols;
using GalraNo.EMR.Lab.Common.BusinessEntity;

namespace Galrano.Rosetta.ImmunizationService
{
	/// <summary>
	/// Summary description for ImmunizationManager
	/// </summary>
	[WebService(Namespace = "immunization-service")]
	[WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
	[System.ComponentModel.ToolboxItem(false)]
	public class ImmunizationManager : System.Web.Services.WebService
	{
		
		/// <summary>
		/// Outcome of a query as read from the reply's MSH message type. GetResponseType maps each
		/// reply to one of these, and ProcessResponseMessage switches on it to choose between
		/// returning data and throwing.
		/// </summary>
		public enum ResponseType { Unknown = 0, NoPatient = 1, DuplicatePatient = 2, Vaccines = 3, Error = 4 };
        
		/// <summary>
		/// Set by QueryPatient at the start of each call and read afterwards by the message
		/// builders, SendMessage, GetRegistryID and the import step. Because it is thread-static,
		/// each thread keeps its own copy. A value left on a thread by an earlier request stays
		/// there until the next QueryPatient on that thread replaces it.
		/// </summary>
		[ThreadStatic]
		public static RegistrySettingsHolder registrySettings;
		/// <summary>
		/// Holds the outgoing VXQ message tree that BuildVXQMessage creates. The tree is replaced
		/// on every query.
		/// </summary>
		protected IMessageElement m_hl7Root = null;
		/// <summary>
		/// Compared case-insensitively against the reply's message type joined to its trigger
		/// event, so "VXX" plus "V02" gives "VXXV02". A match means the registry returned a list of
		/// candidate patients.
		/// </summary>
		private readonly string MessageVXXV02 = "VXXV02";
		/// <summary>
		/// Same comparison as above. A reply of "VXR" plus "V03" means the registry found one
		/// patient and sent its vaccine history.
		/// </summary>
		private readonly string MessageVXRV03 = "VXRV03";

		/// <summary>
		/// Web method entry point. It runs validation, settings load, message build, send and
		/// response handling in that order, and each later step depends on the earlier ones. Any
		/// exception raised along the way, including the SoapException built for error replies,
		/// propagates to the SOAP caller.
		/// </summary>
		[WebMethod]
		public QueryResponse QueryPatient(RegistryPerson searchCriteria, int registryID, string registryName, string enterpriseID, string practiceID, Guid locationId, int userId)
		{
			// A null criteria object is rejected before any settings are loaded or any message is
			// sent.
			if (searchCriteria == null)
				throw new ArgumentNullException("searchCriteria", "Search criteria canot be null.");

			// Criteria that RegistryPerson reports as empty are also rejected, so no query goes
			// out without at least some filter.
			if (searchCriteria.IsEmpty())
				throw new ArgumentException("searchCriteria", "You must pass non-empty search criteria.");

			// get the RegistrySettings
			registrySettings = (RegistrySettingsHolder)GalraNo.Interfaces.ImmServiceAdmin.ConfigData.Configuration
																.LoadSpecificAgentSettings(userId, registryID);

			// A null settings object means no configuration exists for this user and registry. The
			// call stops here before any registry traffic.
			if (registrySettings == null)
				throw new ArgumentException(string.Format("Configuration Information not found for selected registry {0}", registryName));

			// Stores the calling user on the shared settings object. Later steps that read the
			// settings see this value.
			registrySettings.InterfaceUserID = userId.ToString();

			// Create the QRY VXQ - V01 message

			Symphonia symphonia = new Symphonia();
			// The same Symphonia instance builds the outgoing message here and parses the reply
			// later in ProcessResponseMessage.
			string vxqMessage = BuildVXQMessage(searchCriteria, symphonia);

			// Returns the registry's raw encoded reply, which the next step parses.
			string vxqResponse = SendMessage(vxqMessage, registryID, locationId);

			// The person's own ID is passed along so every parsed patient and vaccine is tied to
			// the person who was searched for.
			QueryResponse response = ProcessResponseMessage(vxqResponse, symphonia, searchCriteria.GalraNoID, enterpriseID, practiceID, userId);

			return response;
		}

		/// <summary>
		/// Builds the outgoing query tree and returns it encoded as text. The segments are filled
		/// in the order MSH, QRD, QRF, and validation runs only after all three are populated.
		/// </summary>
		private string BuildVXQMessage(RegistryPerson searchCriteria, Symphonia symphonia)
		{
			// The new message is kept in m_hl7Root, replacing any tree from an earlier call.
			m_hl7Root = symphonia.SymphoniaFactory.CreateMessage("VXQV01");
			BuildMSH(m_hl7Root);
			BuildQRD(searchCriteria, m_hl7Root);
			BuildQRF(searchCriteria, m_hl7Root);
			// Checks the finished tree before encoding, so an invalid query fails here and never
			// reaches the transport.
			symphonia.ValidateMessage(m_hl7Root);
			return m_hl7Root.GetEncodedValue();
		}

		/// <summary>
		/// Picks a transport for the registry and applies settings specific to that transport type
		/// before sending. The credentials come from the login configured for the caller's
		/// location, not from a single registry-wide login.
		/// </summary>
		private string SendMessage(string vxqMessage, int registryID, Guid locationId)
		{
			LoginInfo login = registrySettings.GetLoginInfoForSpecificLocation(locationId);
			// Send message
			BaseTransport transportAdapter = BaseTransport.CreateTransport(registryID,
				login.UserId, login.Password, registrySettings.UrlForRegistryLogin);

			// Only HTTP transports get the HTTP version and security protocol from the settings.
			// Only web-service transports get the identity key. Any other transport type is sent
			// as the factory created it.
			if (transportAdapter is HTTPTransport)
			{
				HTTPTransport httpTransport = (HTTPTransport)transportAdapter;
				httpTransport.version = registrySettings.HttpVersion;
                httpTransport.SecurityProtocolType = registrySettings.HttpSecurityProtocolType;//8/7/2013 For TLS1.2
				}
			else if (transportAdapter is WebServiceTransport)
			{
				WebServiceTransport wsTransport = (WebServiceTransport)transportAdapter;
				wsTransport.IdentityKey = registrySettings.IdentityKey;
			}
			
			// A synchronous send: the method returns whatever reply text the transport gives back
			// for the encoded query.
			string response = transportAdapter.Send(vxqMessage);
			return response;
		}

		/// <summary>
		/// Parses and validates the reply, classifies it with GetResponseType, and then either
		/// returns a QueryResponse or throws. Only the Vaccines branch writes anything: it records
		/// the registry patient ID and imports the parsed vaccines.
		/// </summary>
		private QueryResponse ProcessResponseMessage(string vxqResponse, Symphonia symphonia, Guid personID, string enterpriseID, string practiceID, int currentUserId)
		{
			// produce a return object that package the patient and axis code set information.
			IMessageElement vxqResponseMsg = null;
			// The reply is parsed with the same Symphonia instance that built the query.
			vxqResponseMsg = symphonia.SymphoniaFactory.Parse(vxqResponse);
			symphonia.ValidateMessage(vxqResponseMsg);
			// The classification comes only from the MSH message type and trigger event. The rest
			// of the reply does not affect which branch runs.
			ResponseType currentResponseType = GetResponseType(vxqResponseMsg);
			switch (currentResponseType)
			{
				// The encounter and VFC values are read once from the reply's PatientVisit/PV1 and
				// then copied onto every vaccine that ParseVaccines produces.
				case ResponseType.Vaccines:
					{
						// Writes the registry's patient ID into the cross-reference table before
						// the import. Later queries for the same person can then send that ID
						// through BuildQRD.
						SaveRegistryPatientID(vxqResponseMsg, personID);
						string externalEncounterID = GetExternalEncounterId(vxqResponseMsg);
						// This returns DateTime.MinValue when the reply has no admit date.
						// ParseVaccines treats MinValue the same as no date.
						DateTime? encounterDate = GetExternalEncounterDate(vxqResponseMsg);
						string vfcID = GetVfcCode(vxqResponseMsg);
						DateTime? vfcDate = GetVfcEffectiveDate(vxqResponseMsg);
						IList<ImportedVaccineRosettaExtension> vaccines = ParseVaccines(vxqResponseMsg, personID,
							externalEncounterID, encounterDate, vfcID, vfcDate);
						ImmOrderManager mgr = new ImmOrderManager(currentUserId,GalraNo.EMR.Lab.Common.Application.BiDirectional);
						
						// Imports the parsed vaccines under the enterprise and practice given by
						// the caller. The registry ID from the settings is converted to int here,
						// so a non-numeric value makes Convert.ToInt32 throw.
						mgr.ImportImmunizations(enterpriseID, practiceID, vaccines, System.Convert.ToInt32(registrySettings.RegistryId));
						//return record  of the type Vaccine
						return new QueryResponse(currentResponseType, vaccines.ToArray());
					}

				// A QCK reply returns a response with no records.
				case ResponseType.NoPatient:
					{
						// return record of the type Noptient
						return new QueryResponse(currentResponseType);
					}
				// A VXX^V02 reply returns every patient group in the reply, each tied to the
				// searched person's ID.
				case ResponseType.DuplicatePatient:
					{
						// return record of the type Duplicate patients
						return new QueryResponse(currentResponseType, ParsePatientList(vxqResponseMsg, personID).ToArray());
					}
				// An ACK reply is turned into a SoapException whose inner exception carries the
				// registry's MSA text.
				case ResponseType.Error:
					{
						//Map into Soap Error
						throw BuildSoapException("Error occured while querying the vaccines.", vxqResponseMsg, currentResponseType);
					}
				// This branch is reached by ResponseType.Unknown, and the resulting exception
				// carries the whole reply as text.
				default:
					{
						//Map into Soap Error
						throw BuildSoapException("Unknown Error occured while querying the vaccines.", vxqResponseMsg, currentResponseType);
					}
			}
		}

		/// <summary>
		/// Builds one RegistryPerson for each repetition of PatientGroup, in reply order. An empty
		/// group gives an empty list.
		/// </summary>
		private List<RegistryPerson> ParsePatientList(IMessageElement vxqResponseMsg, Guid personID)
		{
			// Produce a list of the duplicate patients
			List<RegistryPerson> patients = new List<RegistryPerson>();
			IMessageElement patientInfoGroup = vxqResponseMsg.GetElementAt("PatientGroup");
			for (int i = 0; i < patientInfoGroup.Count; i++)
			{
				RegistryPerson patient = ParsePatient(patientInfoGroup.GetElementAt(i), personID);
				patients.Add(patient);
			}
			return patients;
		}

		/// <summary>
		/// Maps one PID segment, plus the NK1 segments next to it, onto a RegistryPerson that
		/// carries the searched person's ID. Fields missing from the reply are copied as the
		/// element's Value, and each field is read independently of the others.
		/// </summary>
		private RegistryPerson ParsePatient(IMessageElement currentPatientGroup, Guid personID)
		{
			RegistryPerson patient = new RegistryPerson(personID, string.Empty);

			IMessageElement PIDGroup = currentPatientGroup.GetElementAt("PID");

			IMessageElement PatientIDGroup = PIDGroup.GetElementAt("PatientID");
			IMessageElement PatientIdentifierList = PIDGroup.GetElementAt("PatientIdentifierList");

			// The external ID prefers the identifier whose type matches the configured patient ID
			// type. It falls back to the PID PatientID/ID when no identifier matches.
			patient.ExternalID = GetRegistryID(PIDGroup);
			if (string.IsNullOrEmpty(patient.ExternalID))
			{
				patient.ExternalID = PatientIDGroup.GetElementAt("ID").Value;
			}

			IMessageElement PatientNameGroup = PIDGroup.GetElementAt("PatientName");
			patient.LastName = PatientNameGroup.GetElementAt("Surname").Value;
			patient.FirstName = PatientNameGroup.GetElementAt("FirstName").Value;
			patient.MiddleName = PatientNameGroup.GetElementAt("MiddleName").Value;
			patient.Suffix = PatientNameGroup.GetElementAt("Suffix").Value;
			patient.Prefix = PatientNameGroup.GetElementAt("Prefix").Value;
			patient.Degree = PatientNameGroup.GetElementAt("Degree").Value;


			patient.MothersMaidenName = PIDGroup.GetElementAt("MothersMaidenName/Surname").Value;

			// The birth date must be exactly eight digits in yyyyMMdd form. A value with a time
			// part, or any other format, makes ParseExact throw FormatException, which aborts the
			// whole response. The time of day is dropped.
			string dateOfBirth = PIDGroup.GetElementAt("BirthDateTime").Value;
			if (dateOfBirth != string.Empty)
			{
				string format = "yyyyMMdd";
				DateTime dob = DateTime.ParseExact(dateOfBirth, format, System.Globalization.CultureInfo.InvariantCulture);
				patient.DOB = dob.Date;
			}
			else
				patient.DOB = null;

			// Only a one-character code is converted, for example "F" becomes ToSex('F'). An empty
			// value or a longer value leaves the sex as NotSet.
			string sex = PIDGroup.GetElementAt("Sex").Value;//[F,M,O,U]
			if (sex.Length == 1)
				patient.Sex = GalraNo.EMR.Lab.Common.Convert.ToSex(System.Convert.ToChar(sex));
			else
				patient.Sex = Sex.NotSet;

            //SmartMM Phase 2.0 - Bug #25865: VXU Message Parsing is failing on patient Address.
            //VXU Message can have multiple patient addresses however, SmartMM will take only 
            //the first address from the message for further actions.
			IMessageElement AddressGroup = PIDGroup.GetElementAt("PatientAddress");
			// Only the first PatientAddress repetition is mapped. When there is none, HomeAddress
			// is left as RegistryPerson created it.
			if (AddressGroup.Count > 0)
			{
				IMessageElement address = AddressGroup.GetElementAt(0);
				IMessageElement address1 = address.GetElementAt("Address1");
				string street = string.Empty;
				// A whole street line is preferred. Otherwise the line is built from dwelling
				// number and street name, so "12" and "Main St" give "12 Main St", and two empty
				// parts give a single space.
				if (!string.IsNullOrEmpty(address1.GetElementAt("StreetOrMailingAddress").Value))
					street = address1.GetElementAt("StreetOrMailingAddress").Value;
				else
					street = address1.GetElementAt("DwellingNumber").Value + " " + address1.GetElementAt("StreetName").Value;

				patient.HomeAddress = new ExtendedAddress();
				patient.HomeAddress.AddressLine1 = street;
				patient.HomeAddress.AddressLine2 = address.GetElementAt("Address2").Value;
				patient.HomeAddress.City = address.GetElementAt("CityTown").Value;
				patient.HomeAddress.State = address.GetElementAt("State").Value;
				patient.HomeAddress.ZipCode = address.GetElementAt("PostalCode").Value;
				patient.HomeAddress.CountryName = address.GetElementAt("Country").Value;
				// The country and county names are also resolved to master-list IDs. An empty name
				// gives Guid.Empty without a database call.
				patient.HomeAddress.CountryID = GetMasterListID(address.GetElementAt("Country").Value, "country");
				patient.HomeAddress.CountyName = address.GetElementAt("County").Value;
				patient.HomeAddress.CountyID = GetMasterListID(address.GetElementAt("County").Value, "county");
			}
			// The marital status code is passed to ToMaritalStatus unchanged, including when it is
			// empty.
			string maritalStatusCode = PIDGroup.GetElementAt("MaritalStatus/Code").Value;
			patient.MaritalStatus = GalraNo.EMR.Lab.Common.Convert.ToMaritalStatus(maritalStatusCode);

			patient.SSN = PIDGroup.GetElementAt("SSN").Value;

			// The next-of-kin data is read from the patient group, not from the PID, so it must be
			// given the same group that held the PID.
			ParsePatientNextOfKin(ref patient, currentPatientGroup);

			return patient;
		}

		/// <summary>
		/// Scans every NK1 repetition in order. Only a relationship code of MTH or FTH, compared
		/// case-insensitively, fills in the mother's or father's name and SSN. Because each
		/// non-empty code sets Relationship, the last NK1 with a code wins: a mother followed by an
		/// "XYZ" entry ends with Relationship.Unknown, though the mother's name and SSN stay set.
		/// </summary>
		private void ParsePatientNextOfKin(ref RegistryPerson patient, IMessageElement currentPatientGroup)
		{
			IMessageElement NK1Group = currentPatientGroup.GetElementAt("NK1");
			for (int i = 0; i < NK1Group.Count; i++)
			{

				IMessageElement currentNextOfKin = NK1Group.GetElementAt(i);
				IMessageElement personName = currentNextOfKin.GetElementAt("NextOfKinName[0]");
				IMessageElement relationship = currentNextOfKin.GetElementAt("Relationship");
				string relatationCode = relationship.GetElementAt("Code").Value;

				// NK1 entries with an empty relationship code are skipped entirely and change
				// nothing.
				if (!string.IsNullOrEmpty(relatationCode))
				{
					if (string.Compare(relatationCode, "MTH", true) == 0)
					{
						patient.Relationship = Relationship.Mother;
						patient.MothersName = GetNonPatientPersonName(personName);
						patient.MothersSSN = currentNextOfKin.GetElementAt("ContactPersonSocialSecurityNumber").Value;
					}
					else if (string.Compare(relatationCode, "FTH", true) == 0)
					{
						patient.Relationship = Relationship.Father;
						patient.FathersName = GetNonPatientPersonName(personName);
						patient.FathersSSN = currentNextOfKin.GetElementAt("ContactPersonSocialSecurityNumber").Value;
					}
					else
					{
						patient.Relationship = Relationship.Unknown;
					}
				}
			}
		}

		/// <summary>
		/// Reads the 'Order' group from the VXR message
		/// </summary>
		/// <param name="vxqResponseMsg"></param>
		/// <returns></returns>
		private IList<ImportedVaccineRosettaExtension> ParseVaccines(IMessageElement vxqResponseMsg, Guid personID,
			string externalEncounterID, DateTime? encounterDate, string vfcID, DateTime? vfcDate)
		{
			// Produces one ImportedVaccineRosettaExtension for each Order repetition in reply
			// order. Each entry combines values shared by the whole message with that order's ORC,
			// RXA and RXR segments. An empty Order group gives an empty list.
			List<ImportedVaccineRosettaExtension> vaccines = new List<ImportedVaccineRosettaExtension>();
			IMessageElement orderGroup = vxqResponseMsg.GetElementAt("Order");
			for (int i = 0; i < orderGroup.Count; i++)
			{
				ImportedVaccineRosettaExtension vaccine = new ImportedVaccineRosettaExtension();
				// The whole reply is passed as the patient group, so its top-level PID is parsed
				// again for every vaccine. Each vaccine gets its own RegistryPerson with identical
				// content.
				vaccine.PatientInfo = ParsePatient(vxqResponseMsg, personID);
				// DateTime.MinValue stands for "no date" here, matching the value that
				// GetExternalEncounterDate and GetVfcEffectiveDate return when the field is
				// absent.
				if (encounterDate!= null && encounterDate!= DateTime.MinValue) vaccine.EncounterDate = encounterDate;
				if (!string.IsNullOrEmpty(externalEncounterID))
				{
					vaccine.ExternalEncounterID = externalEncounterID;
					// The internal encounter lookup runs only when the reply carried an encounter
					// ID.
					vaccine.GalraNoEncounterID = Utilities.FindInternalEncounterID(externalEncounterID);
				}
				vaccine.VFCCode = vfcID;
				if (vfcDate != null && vfcDate != DateTime.MinValue) vaccine.VFCDate = vfcDate;
				IMessageElement ORC = orderGroup.GetElementAt(i).GetElementAt("ORC");
				IMessageElement RXAGroup = orderGroup.GetElementAt(i).GetElementAt("RXA");
				// The location is taken from the RXA when it names one, otherwise from the ORC.
				// The facility ID is then looked up as an internal location ID.
				vaccine.ExternalLocation = GetExternalLocation(ORC, RXAGroup);
				vaccine.GalraNoLocationID = Utilities.FindInternalLocationID(vaccine.ExternalLocation.ExternalID);

				IMessageElement administeringProviderGroup = RXAGroup.GetElementAt("AdministeringProvider");
				// This sets the ordering provider, falling back to the administering provider,
				// before the internal provider lookup on the next step uses its ID.
				GetProviderInfo(ref vaccine, ORC, administeringProviderGroup);

				vaccine.GalraNoProviderID = Utilities.FindProviderInternalID(vaccine.ExternalProviderID);

				// The administering person is recorded separately from the provider above. Its ID
				// is looked up as an internal user ID.
				vaccine.ExternalAdministeredByID = administeringProviderGroup.GetElementAt("IDNumber").Value;
				vaccine.ExternalAdministeredByName = GetProviderName(administeringProviderGroup);
				vaccine.GalraNoAdministeredByID = Utilities.FindUserIdFromExternalProviderID(vaccine.ExternalAdministeredByID);
				vaccine.VaccineSequence = RXAGroup.GetElementAt("AdministrationSubIDCounter").Value;
				vaccine.AdministrationDate = GetAdministeredDate(RXAGroup);

				IMessageElement administeredCode = RXAGroup.GetElementAt("AdministeredCode");
				// The CVX code and its description are filled in only when the coding system is
				// "CVX". The alternate code fields are copied whatever the system.
				vaccine.CVXCode = ParseCVXcode(administeredCode);
				if (!string.IsNullOrEmpty(vaccine.CVXCode))
				{
					vaccine.CVXDescription = administeredCode.GetElementAt("Text").Value;
				}
				vaccine.AlternateVaccineCode = administeredCode.GetElementAt("AltId").Value;
				vaccine.AlternateVaccineDescription = administeredCode.GetElementAt("AltText").Value;
				vaccine.AlternateVaccineCodeSystem = administeredCode.GetElementAt("AltNZCode").Value;

				double dAdministeredAmount;

				// The amount is set only when the text parses as a double under the current
				// culture. Otherwise AdministeredAmount keeps its default.
				if (RXAGroup.GetElementAt("AdministeredAmount").Value != null
					&&
					Double.TryParse(RXAGroup.GetElementAt("AdministeredAmount").Value, out dAdministeredAmount))
					vaccine.AdministeredAmount = dAdministeredAmount;

				IMessageElement administeredUnits = RXAGroup.GetElementAt("AdministeredUnits");
				vaccine.UnitsCode = administeredUnits.GetElementAt("Code").Value;
				vaccine.UnitsDesc = administeredUnits.GetElementAt("Text").Value;
				vaccine.UnitsCodeSystem = administeredUnits.GetElementAt("NZCode").Value;

				IMessageElement administeredDosageForm = RXAGroup.GetElementAt("AdministeredDosageForm");
				vaccine.AdministeredDosageFormCode = administeredDosageForm.GetElementAt("Code").Value;
				vaccine.AdministeredDosageFormDesc = administeredDosageForm.GetElementAt("Text").Value;
				vaccine.AdministeredDosageFormCodeSystem = administeredDosageForm.GetElementAt("NZCode").Value;

				vaccine.Strength = RXAGroup.GetElementAt("AdministeredStrength").Value;
				IMessageElement strengthUnits = RXAGroup.GetElementAt("AdministeredStrengthUnits");
				vaccine.StrengthUnitsCode = strengthUnits.GetElementAt("Code").Value;
				vaccine.StrengthUnitsDesc = strengthUnits.GetElementAt("Text").Value;
				vaccine.StrengthUnitsCodeSystem = strengthUnits.GetElementAt("NZCode").Value;
				IMessageElement administrationNotes = RXAGroup.GetElementAt("AdministrationNotes");
				string admistrationNoteText = string.Empty;

				// Non-empty note texts from every AdministrationNotes repetition are joined with a
				// carriage return, so "a", "" and "b" give "a\rb".
				for (int j = 0; j < administrationNotes.Count; j++)
				{
					IMessageElement notes = administrationNotes.GetElementAt(j);
					admistrationNoteText = notes.GetElementAt("Text").Value;
					if (admistrationNoteText != string.Empty)
					{
						if (string.IsNullOrEmpty(vaccine.Comment))
						{
							vaccine.Comment = admistrationNoteText;
						}
						else
						{
							vaccine.Comment = vaccine.Comment + "\r" + admistrationNoteText;
						}
					}
				}
				// Leaves an empty string instead of null when there were no note texts.
				if (vaccine.Comment == null)
				{
					vaccine.Comment = string.Empty;
				}
				//SmartMM Phase 2.0 Bug #25949 Misspelling of Vaccine lot number property
				vaccine.LotNumer = RXAGroup.GetElementAt("SubstanceLotNumber").Value;
				// The expiration date uses the same strict yyyyMMdd parse as the birth date, so a
				// malformed value throws.
				vaccine.ExpirationDate = ParseExpirationDate(RXAGroup);
				vaccine.BrandName = string.Empty;
				IMessageElement manufacturerName = RXAGroup.GetElementAt("SubstanceManufacturerName");
				vaccine.MVXCode = manufacturerName.GetElementAt("Code").Value;
				vaccine.ManufacturerName = manufacturerName.GetElementAt("Text").Value;

				IMessageElement refusalReason = RXAGroup.GetElementAt("SubstanceRefusalReason");
				vaccine.RefusalReasonCode = refusalReason.GetElementAt("Code").Value;
				vaccine.RefusalReasonDesc = refusalReason.GetElementAt("Text").Value;
				vaccine.RefusalReasonCodeSystem = refusalReason.GetElementAt("NZCode").Value;

				IMessageElement indication = RXAGroup.GetElementAt("Indication");
				vaccine.IndicationCode = indication.GetElementAt("Code").Value;
				vaccine.IndicationDesc = indication.GetElementAt("Text").Value;
				vaccine.IndicationCodeSystem = indication.GetElementAt("NZCode").Value;

				IMessageElement RXRGroup = orderGroup.GetElementAt(i).GetElementAt("RXR");
				IMessageElement route = RXRGroup.GetElementAt("Route");
				vaccine.RouteCode = route.GetElementAt("Code").Value;
				vaccine.RouteDesc = route.GetElementAt("Text").Value;
				vaccine.RouteCodeSystem = route.GetElementAt("NZCode").Value;

				IMessageElement site = RXRGroup.GetElementAt("Site");
				vaccine.SiteCode = site.GetElementAt("ID").Value;
				vaccine.SiteDesc = site.GetElementAt("Text").Value;
				vaccine.SiteCodeSystem = site.GetElementAt("CodingSystem").Value;

				// The RXA completion status string is converted to the ordered-vaccine status. The
				// action code is copied as given.
				vaccine.CompletionStatus = GalraNo.EMR.Lab.Common.Convert.ToOrderedVaccineStatus(RXAGroup.GetElementAt("CompletionStatus").Value);
				vaccine.ActionCode = RXAGroup.GetElementAt("ActionCode").Value;

				// A fixed code is set as the immunization source on every imported vaccine.
				vaccine.ImmunizationSource = "05";

				vaccines.Add(vaccine);
			}
			return vaccines;
		}

		/// <summary>
		/// Uses the ORC ordering provider when ParseORC found an ID or a non-empty name. Otherwise
		/// it uses the RXA administering provider's ID and name.
		/// </summary>
		private void GetProviderInfo(ref ImportedVaccineRosettaExtension importVaccine, IMessageElement orc, IMessageElement administeringProviderGroup)
		{
			string externalProviderID = string.Empty;
			NonPatientName externalProviderName = new NonPatientName();
			ParseORC(ref externalProviderID, ref externalProviderName, orc);

			// Either value is enough to keep the ORC provider. For example, an ORC name with no ID
			// is still used.
			if (!string.IsNullOrEmpty(externalProviderID) || (externalProviderName != null && !externalProviderName.IsEmpty()))
			{

				importVaccine.ExternalProviderID = externalProviderID;
				importVaccine.ExternalProviderName = externalProviderName;
			}
			else
			{
				importVaccine.ExternalProviderID = administeringProviderGroup.GetElementAt("IDNumber").Value;
				importVaccine.ExternalProviderName = GetProviderName(administeringProviderGroup);
			}
		}

		/// <summary>
		/// Reads the provider name layout (FamilyName/Surname, GivenName, Title). This differs from
		/// the patient-style layout that GetNonPatientPersonName reads.
		/// </summary>
		private NonPatientName GetProviderName(IMessageElement providerNameGroup)
		{
			NonPatientName nonPatientName = new NonPatientName();
			nonPatientName.LastName = providerNameGroup.GetElementAt("FamilyName/Surname").Value;
			nonPatientName.FirstName = providerNameGroup.GetElementAt("GivenName").Value;
			nonPatientName.MiddleName = providerNameGroup.GetElementAt("MiddleName").Value;
			nonPatientName.Suffix = providerNameGroup.GetElementAt("Suffix").Value;
			// The provider's Title component becomes the name's Prefix.
			nonPatientName.Prefix = providerNameGroup.GetElementAt("Title").Value;
			nonPatientName.Degree = providerNameGroup.GetElementAt("Degree").Value;
			return nonPatientName;
		}

		/// <summary>
		/// Reads the person-name layout (Surname, FirstName, Prefix) used by NK1 next-of-kin names.
		/// </summary>
		private NonPatientName GetNonPatientPersonName(IMessageElement personNameGroup)
		{
			NonPatientName nonPatientName = new NonPatientName();
			nonPatientName.LastName = personNameGroup.GetElementAt("Surname").Value;
			nonPatientName.FirstName = personNameGroup.GetElementAt("FirstName").Value;
			nonPatientName.MiddleName = personNameGroup.GetElementAt("MiddleName").Value;
			nonPatientName.Suffix = personNameGroup.GetElementAt("Suffix").Value;
			nonPatientName.Prefix = personNameGroup.GetElementAt("Prefix").Value;
			nonPatientName.Degree = personNameGroup.GetElementAt("Degree").Value;
			return nonPatientName;
		}

		/// <summary>
		/// Chooses the RXA AdministeredAtLocation unless its point of care, facility ID and
		/// facility name are all empty. Only then does it fall back to the ORC EnterersLocation.
		/// </summary>
		private Location GetExternalLocation(IMessageElement orc, IMessageElement rxa)
		{
			IMessageElement location = null;
			// A single non-empty component among the three is enough to keep the RXA location,
			// even if the other two are blank.
			if (string.IsNullOrEmpty(rxa.GetElementAt("AdministeredAtLocation/PointOfCare").Value)
				&& string.IsNullOrEmpty(rxa.GetElementAt("AdministeredAtLocation/Facility/ID").Value)
				&& string.IsNullOrEmpty(rxa.GetElementAt("AdministeredAtLocation/Facility/Name").Value))
				location = orc.GetElementAt("EnterersLocation");
			else
				location = rxa.GetElementAt("AdministeredAtLocation");

			// The four location fields are always read from whichever element was chosen, and may
			// be empty.
			IMessageElement facility = location.GetElementAt("Facility");
			Location externalLocation = new Location
			{
				PointOfCare = location.GetElementAt("PointOfCare").Value,
				FacilityName = facility.GetElementAt("Name").Value,
				FacilityID = facility.GetElementAt("ID").Value,
				FacilityIDType = facility.GetElementAt("IDType").Value

			};
			return externalLocation;
		}

		/// <summary>
		/// Resolves the registry's patient ID from the reply's PID and stores it against the
		/// internal person ID in the cross-reference table. BuildQRD reads that table when building
		/// later queries.
		/// </summary>
		private void SaveRegistryPatientID(IMessageElement vxqResponseMsg, Guid galraNoPersonID)
		{
			IMessageElement PIDSegmentGroup = vxqResponseMsg.GetElementAt("PID");
			string registryPatientID = GetRegistryID(PIDSegmentGroup);
			DataAccess da = new DataAccess();
			da.UpdatePatientIDXrefTable(galraNoPersonID, registryPatientID);
		}

		/// <summary>
		/// Returns the ID of the identifier whose IDTypeCode equals the configured type, compared
		/// case-insensitively. It falls back to PatientID/ID when no identifier matches.
		/// </summary>
		private string GetRegistryID(IMessageElement patient)
		{
			string retVal = string.Empty;
			IMessageElement PatientIDGroup = patient.GetElementAt("PatientID");
			IMessageElement PatientIdentifierList = patient.GetElementAt("PatientIdentifierList");
			// The loop does not stop at a match, so the last matching identifier wins. For
			// example, with the list [MR:123, SR:456, SR:789] and the option "sr", the result is
			// "789".
			for (int j = 0; j < PatientIdentifierList.Count; j++)
			{
				IMessageElement patientIdentifier = PatientIdentifierList.GetElementAt(j);
				if (string.Compare(patientIdentifier.GetElementAt("IDTypeCode").Value, registrySettings.PatientIDTypeOption, true) == 0)
				{
					retVal = patientIdentifier.GetElementAt("ID").Value;
				}
			}
			if (string.IsNullOrEmpty(retVal))
			{
				retVal = PatientIDGroup.GetElementAt("ID").Value;
			}
			return retVal;
		}

		private Guid GetGalraNoIDFromPatientXref(string externalID)
		{
			Guid galraNoPatientID = Guid.Empty;
			if (!string.IsNullOrEmpty(externalID))
			{
				DataAccess dataBase = new DataAccess();
				galraNoPatientID = dataBase.GetPatientGalraNoIDFromXrefTable(externalID);
			}
			return galraNoPatientID;
		}

		/// <summary>
		/// Looks up a master-list entry by description and list type, such as a country or county
		/// name.
		/// </summary>
		private Guid GetMasterListID(string description, string masterListType)
		{
			Guid MasterListID = Guid.Empty;
			// An empty description or list type short-circuits to Guid.Empty without touching the
			// database.
			if (string.IsNullOrEmpty(description) || string.IsNullOrEmpty(masterListType))
				return MasterListID;

			DataAccess dataBase = new DataAccess();


			MasterListID = dataBase.GetMasterListID(description, masterListType);

			return MasterListID;
		}

		/// <summary>
		/// Returns null for an empty expiration date. Otherwise it returns the date part of a
		/// strict yyyyMMdd parse.
		/// </summary>
		private DateTime? ParseExpirationDate(IMessageElement rxa)
		{
			string expirationDateStr = rxa.GetElementAt("SubstanceExpirationDate").Value;
			if (expirationDateStr == string.Empty)
			{
				return null;
			}
			string format = "yyyyMMdd";
			DateTime expirationDate = DateTime.ParseExact(expirationDateStr, format, System.Globalization.CultureInfo.InvariantCulture);
			return expirationDate.Date;
		}

		/// <summary>
		/// Prefers the start-of-administration date and falls back to the end date. It returns null
		/// only when both are empty.
		/// </summary>
		private DateTime? GetAdministeredDate(IMessageElement rxa)
		{
			string dateStartStr = rxa.GetElementAt("DateTimeStartOfAdministration").Value;
			string format = "yyyyMMdd";
			// Both dates must be eight-digit yyyyMMdd values. Any time suffix makes ParseExact
			// throw.
			if (string.IsNullOrEmpty(dateStartStr))
			{
				string dateEndStr = rxa.GetElementAt("DateTimeEndOfAdministration").Value;
				if (string.IsNullOrEmpty(dateEndStr))
				{
					return null;
				}
				DateTime dateEnd = DateTime.ParseExact(dateEndStr, format, System.Globalization.CultureInfo.InvariantCulture);
				return dateEnd.Date;
			}

			DateTime dateStart = DateTime.ParseExact(dateStartStr, format, System.Globalization.CultureInfo.InvariantCulture);
			return dateStart.Date;
		}

		/// <summary>
		/// Returns the code only when its coding system is exactly "CVX", compared
		/// case-sensitively. Any other system gives an empty string.
		/// </summary>
		private string ParseCVXcode(IMessageElement codeGroup)
		{
			string codeSystem = codeGroup.GetElementAt("NZCode").Value;
			if (codeSystem == "CVX")
				return codeGroup.GetElementAt("Code").Value;

			return string.Empty;
		}
		private string ParseCPT4code(IMessageElement codeGroup)
		{
			string altCodeSystem = codeGroup.GetElementAt("AltNZCode").Value;
			if (altCodeSystem == "CPT")
				return codeGroup.GetElementAt("AltId").Value;
			else
				return string.Empty;
		}

		/// <summary>
		/// Copies the first OrderingProvider repetition's ID and name into the ref arguments. With
		/// no repetitions, the caller's initial values are left untouched.
		/// </summary>
		private void ParseORC(ref string externalProviderID, ref NonPatientName externalProviderName, IMessageElement orc)
		{
			IMessageElement orderingProviderGroup = orc.GetElementAt("OrderingProvider");
			if (orderingProviderGroup.Count > 0)
			{
				IMessageElement orderingProvider = orderingProviderGroup.GetElementAt(0);
				externalProviderID = orderingProvider.GetElementAt("IDNumber").Value;
				externalProviderName = GetProviderName(orderingProvider);
			}
		}


		/// <summary>
		/// Returns the first PV1 VisitNumber ID, falling back to the AlternateVisitID ID when that
		/// first ID is empty. It returns an empty string when the reply has no PatientVisit or no
		/// VisitNumber repetition.
		/// </summary>
		private string GetExternalEncounterId(IMessageElement vxrResponseMsg)
		{
			string externalEncounterId = string.Empty;
			IMessageElement patientVisitGroup = vxrResponseMsg.GetElementAt("PatientVisit");
			if (patientVisitGroup.Count != 0)
			{
				IMessageElement pV1Group = patientVisitGroup.GetElementAt("PV1");
				IMessageElement visitNumberList = pV1Group.GetElementAt("VisitNumber");
				IMessageElement visitAlternateIDList = pV1Group.GetElementAt("AlternateVisitID");
				// The alternate ID is consulted only when at least one VisitNumber repetition
				// exists.
				if (visitNumberList.Count > 0)
				{
					IMessageElement visitNumber = visitNumberList.GetElementAt(0);
					string encNumber = visitNumber.GetElementAt("ID").Value;
					if (encNumber == string.Empty)
						externalEncounterId = visitAlternateIDList.GetElementAt("ID").Value;
					else
						externalEncounterId = encNumber;
				}
			}
			return externalEncounterId;
		}

		/// <summary>
		/// Returns DateTime.MinValue instead of null when there is no visit or no admit date.
		/// ParseVaccines filters that value out.
		/// </summary>
		private DateTime? GetExternalEncounterDate(IMessageElement vxrResponseMsg)
		{
			// The result keeps the admit date from a strict yyyyMMdd parse, so an admit value that
			// includes a time throws instead of being truncated.
			DateTime externalEncounterDate = DateTime.MinValue;
			IMessageElement patientVisitGroup = vxrResponseMsg.GetElementAt("PatientVisit");
			if (patientVisitGroup.Count != 0)
			{
				IMessageElement pV1Group = patientVisitGroup.GetElementAt("PV1");
				string admitDateTime = pV1Group.GetElementAt("AdmitDateTime").Value;
				if (!string.IsNullOrEmpty(admitDateTime))
				{
					DateTime formatedDateTime = DateTime.ParseExact(admitDateTime, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
					externalEncounterDate = formatedDateTime;
				}
			}
			return externalEncounterDate;
		}

		/// <summary>
		/// Reads the VFC code from the FinancialClass component of the first PV1 FinancialClass
		/// repetition. It returns an empty string when the visit or the list is absent.
		/// </summary>
		private string GetVfcCode(IMessageElement vxrResponseMsg)
		{
			string vfcCode = string.Empty;
			IMessageElement patientVisitGroup = vxrResponseMsg.GetElementAt("PatientVisit");
			if (patientVisitGroup.Count != 0)
			{
				IMessageElement pV1Group = patientVisitGroup.GetElementAt("PV1");
				IMessageElement financialClassList = pV1Group.GetElementAt("FinancialClass");
				if (financialClassList.Count > 0)
				{
					IMessageElement financialClass = financialClassList.GetElementAt(0);
					vfcCode = financialClass.GetElementAt("FinancialClass").Value;
				}
			}
			return vfcCode;
		}

		/// <summary>
		/// Reads the effective date of the first FinancialClass repetition. It returns
		/// DateTime.MinValue when the date is empty or missing, and ParseVaccines treats that as no
		/// date.
		/// </summary>
		private DateTime? GetVfcEffectiveDate(IMessageElement vxrResponseMsg)
		{
			DateTime vfcEffectiveDate = DateTime.MinValue;
			// The path goes straight to PatientVisit/PV1 without checking that the visit group has
			// entries, unlike GetVfcCode.
			IMessageElement pV1Group = vxrResponseMsg.GetElementAt("PatientVisit/PV1");
			IMessageElement financialClassList = pV1Group.GetElementAt("FinancialClass");
			if (financialClassList.Count > 0)
			{
				string effectiveDate = financialClassList.GetElementAt(0).GetElementAt("EffectiveDate").Value;
				if (effectiveDate != string.Empty)
				{
					vfcEffectiveDate = DateTime.ParseExact(effectiveDate, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
				}
			}
			return vfcEffectiveDate;
		}

		/// <summary>
		/// Classifies the reply from MSH message type and trigger event. The two full-type checks
		/// run first, so a VXR^V03 or VXX^V02 reply is decided before the message-type-only checks
		/// for QCK and ACK.
		/// </summary>
		private ResponseType GetResponseType(IMessageElement vxqResponseMsg)
		{
			IMessageElement MSHGroup = vxqResponseMsg.GetElementAt("MSH");
			string messageType = MSHGroup.GetElementAt("MessageType/MessageType").Value;
			string triggerEvent = MSHGroup.GetElementAt("MessageType/TriggerEvent").Value;

			// For example, "VXR" and "V03" join to "VXRV03", which matches the constant regardless
			// of case.
			string allMSHGroup = string.Concat(messageType, triggerEvent);

			if (string.Compare(allMSHGroup, MessageVXXV02, true) == 0)
			{
				return ResponseType.DuplicatePatient;
			}
			else if (string.Compare(allMSHGroup, MessageVXRV03, true) == 0)
			{
				return ResponseType.Vaccines;
			}
			else if (string.Compare(messageType, "QCK", true) == 0)
			{
				// QCK and ACK match on message type alone, so any trigger event gives NoPatient or
				// Error.
				return ResponseType.NoPatient;
			}
			else if (string.Compare(messageType, "ACK", true) == 0)
			{
				return ResponseType.Error;
			}
			else
				return ResponseType.Unknown;
		}

		/// <summary>
		/// Appends a QRF segment and fills its filters from the settings and the criteria. Exactly
		/// ten OtherQRYSubjectFilter repetitions are always appended in a fixed order, and empty
		/// ones are left in place. That keeps each value at the same repetition index whatever else
		/// is blank.
		/// </summary>
		private IMessageElement BuildQRF(RegistryPerson searchCriteria, IMessageElement root)
		{
			// The where-subject filter is copied from the settings, not from the criteria.
			IMessageElement QRFGroup = root.GetElementAt("QRF").AppendElement();
			IMessageElement WSFGroup = QRFGroup.GetElementAt("WhereSubjectFilter").AppendElement();
			WSFGroup.Value = registrySettings.WhereSubjectFilter;

			// SSN (Social Security Number) (Optional, Requires Tag 29)
			IMessageElement OQ1 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			// Non-digits are stripped, so "123-45-6789" is sent as "123456789".
			if (!string.IsNullOrEmpty(searchCriteria.SSN))
			{
				string ssn = System.Text.RegularExpressions.Regex.Replace(searchCriteria.SSN, "[^0-9]", "");
				OQ1.GetElementAt("Field1").Value = ssn;
			}

			// BirthDate (Optional, Requires Tag 29)
			IMessageElement OQ2 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			// A birth date later than the current local time is left out. The slot stays empty.
			if (searchCriteria.BirthDate != null && searchCriteria.BirthDate <= DateTime.Now)
				OQ2.GetElementAt("Field1").Value = searchCriteria.BirthDate.Value.ToString("yyyyMMdd");

			// Birth State (Optional, Requires Tag 71)
			IMessageElement OQ3 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			if (!string.IsNullOrEmpty(searchCriteria.BirthState))
				OQ3.GetElementAt("Field1").Value = searchCriteria.BirthState;

			// Registration Number (Optional, Requires Tag 91)
			IMessageElement OQ4 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			// Everything except ASCII letters and digits is removed, so "AB-12 3" becomes "AB123".
			if (!string.IsNullOrEmpty(searchCriteria.RegistrationNumber))
			{
				string registrationno = System.Text.RegularExpressions.Regex.Replace(searchCriteria.RegistrationNumber, "[^0-9A-Za-z]", "");
				OQ4.GetElementAt("Field1").Value = registrationno;
			}

			//CHNG110; Adding Medicaid Number to the request
			IMessageElement OQ8 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			if (!string.IsNullOrEmpty(searchCriteria.MedicaidNumber))
			{
				string medicaidNumber = System.Text.RegularExpressions.Regex.Replace(searchCriteria.MedicaidNumber, "[^0-9A-Za-z]", "");
				//SmartMM Phase 2.0 Bug #28196 AIRS sends back 'not implemented' for Medicaid ID
				OQ8.GetElementAt("Field1").Value = searchCriteria.MedicaidNumber;
			}

			// Mothers Name (Optional, Requires Tag 93)
			IMessageElement OQ5 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			// Each name part is written to its own Field component only when it is non-empty. The
			// other components stay blank.
			if (!searchCriteria.MothersName.IsEmpty())
			{
				if (!string.IsNullOrEmpty(searchCriteria.MothersName.LastName))
					OQ5.GetElementAt("Field1").Value = searchCriteria.MothersName.LastName;
				if (!string.IsNullOrEmpty(searchCriteria.MothersName.FirstName))
					OQ5.GetElementAt("Field2").Value = searchCriteria.MothersName.FirstName;
				if (!string.IsNullOrEmpty(searchCriteria.MothersName.MiddleName))
					OQ5.GetElementAt("Field3").Value = searchCriteria.MothersName.MiddleName;
				if (!string.IsNullOrEmpty(searchCriteria.MothersName.Suffix))
					OQ5.GetElementAt("Field4").Value = searchCriteria.MothersName.Suffix;
				if (!string.IsNullOrEmpty(searchCriteria.MothersName.Prefix))
					OQ5.GetElementAt("Field5").Value = searchCriteria.MothersName.Prefix;
				if (!string.IsNullOrEmpty(searchCriteria.MothersName.Degree))
					OQ5.GetElementAt("Field6").Value = searchCriteria.MothersName.Degree;
			}

			// Mothers Maiden Name (Optional, Requires Tag 93)
			IMessageElement OQ6 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			if (!string.IsNullOrEmpty(searchCriteria.MothersMaidenName))
				OQ6.GetElementAt("Field1").Value = searchCriteria.MothersMaidenName;

			// Mothers SSN (Optional, Requires Tag 93)
			IMessageElement OQ7 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			if (!string.IsNullOrEmpty(searchCriteria.MothersSSN))
			{
				string ssn = System.Text.RegularExpressions.Regex.Replace(searchCriteria.MothersSSN, "[^0-9]", "");
				OQ7.GetElementAt("Field1").Value = ssn;
			}

			// Fathers Name (Optional, Requires Tag 32) 
			IMessageElement OQ9 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			// The father's name follows the same pattern in the ninth repetition.
			if (!searchCriteria.FathersName.IsEmpty())
			{
				if (!string.IsNullOrEmpty(searchCriteria.FathersName.LastName))
					OQ9.GetElementAt("Field1").Value = searchCriteria.FathersName.LastName;
				if (!string.IsNullOrEmpty(searchCriteria.FathersName.FirstName))
					OQ9.GetElementAt("Field2").Value = searchCriteria.FathersName.FirstName;
				if (!string.IsNullOrEmpty(searchCriteria.FathersName.MiddleName))
					OQ9.GetElementAt("Field3").Value = searchCriteria.FathersName.MiddleName;
				if (!string.IsNullOrEmpty(searchCriteria.FathersName.Prefix))
					OQ9.GetElementAt("Field4").Value = searchCriteria.FathersName.Prefix;
				if (!string.IsNullOrEmpty(searchCriteria.FathersName.Suffix))
					OQ9.GetElementAt("Field5").Value = searchCriteria.FathersName.Suffix;
				if (!string.IsNullOrEmpty(searchCriteria.FathersName.Degree))
					OQ9.GetElementAt("Field6").Value = searchCriteria.FathersName.Degree;
			}

			// Fathers SSN (Optional, Requires Tag 32) 
			IMessageElement OQ10 = QRFGroup.GetElementAt("OtherQRYSubjectFilter").AppendElement();
			if (!string.IsNullOrEmpty(searchCriteria.FathersSSN))
			{
				string ssn = System.Text.RegularExpressions.Regex.Replace(searchCriteria.FathersSSN, "[^0-9]", "");
				OQ10.GetElementAt("Field1").Value = ssn;
			}

			// The QRF segment is returned, but BuildVXQMessage does not use the return value.
			return QRFGroup;
		}

		/// <summary>
		/// Fills the QRD segment with the query timestamp, fixed format, priority and result-level
		/// codes, and settings-driven IDs and limits. It also fills the who-filter from the
		/// criteria. It can modify searchCriteria itself, by replacing ExternalID with the value
		/// found in the cross-reference table.
		/// </summary>
		private IMessageElement BuildQRD(RegistryPerson searchCriteria, IMessageElement root)
		{
			IMessageElement QRDGroup = root.GetElementAt("QRD");
			// Local time formatted as year, month, day, hours, minutes and seconds with no
			// separators. The same format is used in MSH.
			QRDGroup.GetElementAt("QueryDateTime/Time").Value = DateTime.Now.ToString("yyyyMMddHHmmss");
			QRDGroup.GetElementAt("QueryFormatCode").Value = "R";
			QRDGroup.GetElementAt("QueryPriority").Value = "I";
			// The query ID reuses the settings' message control ID, the same value written into
			// MSH.
			QRDGroup.GetElementAt("QueryID").Value = registrySettings.MessageControlID;
			QRDGroup.GetElementAt("QuantityLimitedRequest/Quantity").Value = registrySettings.LimitedRequestQuantity;
			QRDGroup.GetElementAt("QuantityLimitedRequest/Units/Code").Value = registrySettings.LimitedRequestQuantityCode;

			// PatientID (Mandatory, Prefer Registry GivenID)
			if (searchCriteria.GalraNoID != Guid.Empty)
			{
				// A known internal ID always replaces any ExternalID the caller supplied with the
				// cross-reference value, even when that value is empty.
				DataAccess da = new DataAccess();
				searchCriteria.ExternalID = da.GetPatientRegistryIDFromXrefTable(searchCriteria.GalraNoID);
			}
			// The patient ID filter and its type code are written only when an external ID is
			// present. The name filters below are independent of it.
			if (!string.IsNullOrEmpty(searchCriteria.ExternalID))
			{
				QRDGroup.GetElementAt("WhoSubjectFilter/IDNumber").Value = searchCriteria.ExternalID;
				QRDGroup.GetElementAt("WhoSubjectFilter/IdentifierTypeCode").Value = registrySettings.PatientIDTypeOption;
			}
			// Other Filtering (Optional)
			if (!string.IsNullOrEmpty(searchCriteria.LastName))
				QRDGroup.GetElementAt("WhoSubjectFilter/FamilyName/Surname").Value = searchCriteria.LastName;
			if (!string.IsNullOrEmpty(searchCriteria.FirstName))
				QRDGroup.GetElementAt("WhoSubjectFilter/GivenName").Value = searchCriteria.FirstName;
			if (!string.IsNullOrEmpty(searchCriteria.MiddleName))
				QRDGroup.GetElementAt("WhoSubjectFilter/MiddleName").Value = searchCriteria.MiddleName;
			// The query always asks for vaccine information, coded VXI in table HL70048, with
			// result level T.
			QRDGroup.GetElementAt("WhatSubjectFilter/Code").Value = "VXI"; // Vaccine Information = VXI, Patient Demo = VXD, Both = VXI/VXD
			QRDGroup.GetElementAt("WhatSubjectFilter/Text").Value = "Vaccine Information";
			QRDGroup.GetElementAt("WhatSubjectFilter/NZCode").Value = "HL70048";
			QRDGroup.GetElementAt("WhatDepartmentDataCode/Code").Value = registrySettings.WhatDepartmentDataCodeText;
			QRDGroup.GetElementAt("QueryResultsLevel").Value = "T";

			return QRDGroup;
		}

		/// <summary>
		/// Fills the MSH header from the sending and receiving names, processing ID and version in
		/// the settings. The header always marks the message as VXQ^V01 and requests AL
		/// acknowledgements for both accept and application levels.
		/// </summary>
		private IMessageElement BuildMSH(IMessageElement root)
		{
			IMessageElement MSHGroup = root.GetElementAt("MSH");
			MSHGroup.GetElementAt("SendingApplication/Name").Value = registrySettings.SendingApplicationName;
			MSHGroup.GetElementAt("SendingFacility/Name").Value = registrySettings.SendingFacilityName;
			MSHGroup.GetElementAt("ReceivingApplication/Name").Value = registrySettings.ReceivingApplicationName;
			MSHGroup.GetElementAt("ReceivingFacility/Name").Value = registrySettings.ReceivingFacilityName;
			MSHGroup.GetElementAt("DateTimeOfMessage").Value = DateTime.Now.ToString("yyyyMMddHHmmss");
			MSHGroup.GetElementAt("MessageType/MessageType").Value = "VXQ";
			MSHGroup.GetElementAt("MessageType/TriggerEvent").Value = "V01";
			// This control ID is the same settings value that BuildQRD uses as the query ID.
			MSHGroup.GetElementAt("MessageControlID").Value = registrySettings.MessageControlID;
			MSHGroup.GetElementAt("ProcessingID/ProcessingID").Value = registrySettings.ProcessingID;
			MSHGroup.GetElementAt("VersionID/VersionID").Value = registrySettings.VersionID;
			MSHGroup.GetElementAt("AcceptAcknowledgementType").Value = "AL";
			MSHGroup.GetElementAt("ApplicationAcknowledgementType").Value = "AL";

			return MSHGroup;
		}

		/// <summary>
		/// Wraps a registry reply in a server-fault SoapException, keeping the registry detail in
		/// the inner exception.
		/// </summary>
		private System.Web.Services.Protocols.SoapException BuildSoapException(string message, IMessageElement vxqResponseMsg, ResponseType responseType)
		{
			// For an ACK reply, the inner exception carries the text message from the MSA segment.
			if (responseType == ResponseType.Error)
			{
				IMessageElement MSHGroup = vxqResponseMsg.GetElementAt("MSA");
				string textMessage = MSHGroup.GetElementAt("TextMessage_DEPRECATED").Value;

				return new SoapException(message, SoapException.ServerFaultCode,
						new Exception(textMessage));
			}

			// For an unclassified reply, the inner exception carries the whole reply as returned
			// by ToString.
			if (responseType == ResponseType.Unknown)
			{
				string vxqStr = vxqResponseMsg.ToString();
				return new SoapException(message, SoapException.ServerFaultCode,
						new Exception(vxqStr));
			}
			return null;
		}
	}
}
