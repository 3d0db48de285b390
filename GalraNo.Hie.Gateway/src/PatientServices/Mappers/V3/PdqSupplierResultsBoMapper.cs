using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	/// <summary>
	/// PDQ Supplier Results Bo Mapper
	/// </summary>
	public class PdqSupplierResultsBoMapper : IMapper<MapComposite<PrpaIn201306Uv02Response, PixV3>, PdqSupplierResultsBo>
	{
		/// <summary>
		/// Set by each Map call from the composite and read later by GetPatientIDs, so one instance
		/// should not map two composites at once.
		/// </summary>
		private PixV3 config;
		readonly AddressBoMapper addressMapper;
		readonly NameInfoBoMapper nameInfoMapper;
		readonly ListMapper<TEL, PhoneBo> phonesMapper;

		/// <summary>
		/// Constructs PdqSupplierResultsBoMapper
		/// </summary>
		public PdqSupplierResultsBoMapper()
		{
			this.addressMapper = new AddressBoMapper();
			this.nameInfoMapper = new NameInfoBoMapper();
			this.phonesMapper = new ListMapper<TEL, PhoneBo>(new PhoneBoMapper());
		}

		/// <summary>
		/// Maps V3 CMET object to PdqSupplierResultsBo
		/// </summary>
		/// <param name="composite">V3 CMET object as source for the mapping</param>
		/// <returns>PdqSupplierResultsBo as destination for the mapping</returns> 
		public PdqSupplierResultsBo Map(MapComposite<PrpaIn201306Uv02Response, PixV3> composite)
		{
            var v3Response = composite.Source1.PRPA_IN201306UV02;
		    // The cast throws InvalidCastException if the second source is not PixV3.
		    config = (PixV3) composite.Source2;
            return new PdqSupplierResultsBo
            {
                PatientCollection = ProcessResponse(v3Response.controlActProcess)
            };
		}

		/// <summary>
		/// Processes the response.
		/// </summary>
		/// <param name="controlActProcess">The control act process.</param>
		/// <returns></returns>
		private PatientBo[] ProcessResponse(PRPA_IN201306UV02MFMI_MT700711UV01ControlActProcess controlActProcess)
		{
			var  pdqPatientCollection = new List<PatientBo>();
		  // Patients are read only when the query response code is OK, compared
		  // case-insensitively; any other code yields an empty array, not an error.
		  if (String.Compare(controlActProcess.queryAck.queryResponseCode.code, "OK", StringComparison.OrdinalIgnoreCase) == 0)
			{				
				
				// A null or empty subject list returns an empty array rather than failing in the
				// Select below.
				if ((controlActProcess.subject as IEnumerable<PRPA_IN201306UV02MFMI_MT700711UV01Subject1>).IsNullOrEmpty())
				{
					return new PatientBo[0];
				}
				pdqPatientCollection.AddRange(controlActProcess
					.subject.Select(subject => GetPatient(subject.registrationEvent.subject1.patient)));
			}
			return pdqPatientCollection.ToArray();
		}

		/// <summary>
		/// Gets the patient.
		/// </summary>
		/// <param name="patientInfo">The patient information.</param>
		/// <returns></returns>
		private PatientBo GetPatient(PRPA_MT201310UV02Patient patientInfo)
		{
			var patient = new PatientBo();
			// Ids are read before person details; both fill the same new record.
			GetPatientIDs(patientInfo, ref patient);
			GetPatientPersonInfo(patientInfo, ref patient);
            
			return patient;
		}

		/// <summary>
		/// Gets the patient person information.
		/// </summary>
		/// <param name="patientInfo">The patient information.</param>
		/// <param name="patient">The patient.</param>
		private void GetPatientPersonInfo(PRPA_MT201310UV02Patient patientInfo, ref PatientBo patient)
		{
			// Item may hold something other than a person; then only the ids are mapped.
			var patientPerson = patientInfo.Item as PRPA_MT201310UV02Person;

			if (patientPerson == null) 
				return; //only checking patient and practitioner information
			if (!(patientPerson.name as IEnumerable<PN>).IsNullOrEmpty())
			{
				// Only the first name and the first address are kept; later entries are ignored.
				patient.NameInfo = nameInfoMapper.Map((EN)patientPerson.name.First());
			}
			if (!(patientPerson.addr as IEnumerable<AD>).IsNullOrEmpty())
				patient.Address = addressMapper.Map(patientPerson.addr.First());
			// Phone numbers are normalised in place right after mapping.
			patient.Phones = phonesMapper.Map(patientPerson.telecom).ToList();
            FormatPhoneNumbers(patient.Phones);
			if (patientPerson.administrativeGenderCode != null)
				patient.Sex = patientPerson.administrativeGenderCode.code;
			if (patientPerson.birthTime != null)
				patient.Birthday = new NGValue(patientPerson.birthTime.value).GetDateTime();
			if(patientPerson.asOtherIDs != null){
				foreach(var otherID in patientPerson.asOtherIDs)
				{
					if(otherID.id != null){
						foreach(var id in otherID.id)
						{
							// Tests each id of the entry, so an entry calls GetPatientSSN once
							// per SSN id it holds; the result is the same
							// each time.
							if(string.Compare(id.root, Constants.SsnAssigningAuthorityOid, StringComparison.OrdinalIgnoreCase) == 0)
							{
								GetPatientSSN(otherID, ref patient);
							}
						}
					}
				}
			}
				
			if (patientPerson.deceasedInd != null)
				GetPatientDeceasedInfo(patientPerson, ref patient);
			if (patientPerson.raceCode != null)
				patient.Races = patientPerson.raceCode.Select(r => new CodeBo{Code = r.code }).ToList();
			if (patientPerson.ethnicGroupCode != null)
				foreach (var ethnicity in patientPerson.ethnicGroupCode)
				{
					// With several ethnic group codes, the last one wins.
					patient.Ethnicity = new CodeBo { Code = ethnicity.code };
				}
			if (patientPerson.languageCommunication != null)
				foreach (var language in patientPerson.languageCommunication)
				{
					// With several languages, the last one wins.
					patient.Language = new CodeBo { Code = language.languageCode.code };
				}
			if(patientPerson.religiousAffiliationCode != null)
				patient.Religion = new CodeBo { Code = patientPerson.religiousAffiliationCode.code };
			if(patientPerson.maritalStatusCode != null)
				patient.MaritalStatus = new CodeBo { Code = patientPerson.maritalStatusCode.code };

		}

		/// <summary>
		/// Gets the patient deceased information.
		/// </summary>
		/// <param name="patientPerson">The patient person.</param>
		/// <param name="patient">The patient.</param>
		private void GetPatientDeceasedInfo(PRPA_MT201310UV02Person patientPerson, ref PatientBo patient)
		{
			// DeceasedFlag is set only when the indicator is true; a false indicator leaves the
			// record untouched.
			if (patientPerson.deceasedInd.value)
			{
				patient.DeceasedFlag = "Y";
				
				if (patientPerson.deceasedTime != null && !string.IsNullOrEmpty(patientPerson.deceasedTime.value))
				{
					patient.DateOfDeath = new NGValue(patientPerson.deceasedTime.value).GetDateTime();
				}
			}
		}

		/// <summary>
		/// Gets the patient SSN.
		/// </summary>
		/// <param name="otherId">The other id.</param>
		/// <param name="patient">The patient.</param>
		private void GetPatientSSN(PRPA_MT201310UV02OtherIDs otherId, ref PatientBo patient)
		{
				// Takes the first id under the SSN authority that has a non-empty extension.
				var idActual = otherId.id.Where(id => string.Compare(id.root, Constants.SsnAssigningAuthorityOid, StringComparison.OrdinalIgnoreCase) == 0 
					&& !string.IsNullOrEmpty(id.extension));
				foreach (var id in idActual)
				{
					patient.Ssn = new NGValue(id.extension).GetNGSSN();
					break;
				}
		}

		/// <summary>
		/// Gets the patient i ds.
		/// </summary>
		/// <param name="patientInfo">The patient information.</param>
		/// <param name="patient">The patient.</param>
		private void GetPatientIDs(PRPA_MT201310UV02Patient patientInfo, ref PatientBo patient)
		{
			foreach (var id in patientInfo.id)
			{
                // Only the first id whose root matches the configured external system and has an
                // extension is used; with no match ExternalId stays unset.
                if (string.Compare(id.root, config.ApplicationInfo.ExternalSystem.Oid, StringComparison.OrdinalIgnoreCase) == 0 && !string.IsNullOrEmpty(id.extension))
				{
					patient.ExternalId = id.extension;
					return;
				}
			}

		}

        /// <summary>
        /// Based on the result-set returned from PDQ query, 
        /// we Will remove additional characters from these numbers like ‘-’, ‘(‘,’)’ before putting numbers on UI.
        /// </summary>
        /// <param name="phoneNumbers"></param>
        public void FormatPhoneNumbers(List<PhoneBo> phoneNumbers)
        {
            // Only numbers starting with +1 are touched; email entries and other prefixes are left
            // as received.
            foreach (PhoneBo phoneBo in phoneNumbers)
            {
                if (phoneBo.Number != null && phoneBo.PhoneType != PhoneType.Email)
                {
                    //Do the formatting of phone numbers.
                    if (phoneBo.Number.StartsWith("+1"))
                    {
                        if (phoneBo.Number.IndexOf("-") != -1)
                        {
                            phoneBo.Number = phoneBo.Number.Replace("-", "");
                        }
                        if (phoneBo.Number.IndexOf("(") != -1)
                        {
                            phoneBo.Number = phoneBo.Number.Replace("(", "");
                        }
                        if (phoneBo.Number.IndexOf(")") != -1)
                        {
                            phoneBo.Number = phoneBo.Number.Replace(")", "");
                        }
                        // Keeps the last ten characters, for example +1(555)123-4567 becomes
                        // +15551234567 and then 5551234567.
                        if(phoneBo.Number.Length > 10)
                        {
                            phoneBo.Number = phoneBo.Number.Substring(
                                phoneBo.Number.Length - 10);
                        }
                    }
                }
            }
        }
	}
}
