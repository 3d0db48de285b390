/*
 * Maps a patient business object to a PRPA_MT201310UV02Patient with full demographics.
 * PatientMapperHelper creates the patient shell and copies the identities. It then fills one
 * person object with the SSN, name, addresses, birth and death dates, phones and languages, and
 * that object becomes the patient's Item. Every result also carries one query match observation
 * with fixed values.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
	using GalraNo.Hie.Core;
	using ExtSt = GalraNo.Hie.ExternalServiceTypes.Hl7;
	using BoSt = GalraNo.Hie.Model.PatientServices;

	public class PRPA_MT201310UV02PatientMapper : NullAwareMapper<BoSt.Patient, ExtSt.PRPA_MT201310UV02Patient>
	{
		#region Fields

		private readonly PatientMapperHelper helper;

		#endregion

		#region Constructors and Destructors

		public PRPA_MT201310UV02PatientMapper()
			: this(
				new PNMapper(),
				new ListMapper<BoSt.Address, ExtSt.AD>(new ADMapper()),
				new CEMapper(),
				new ListMapper<BoSt.Phone, ExtSt.TEL>(new TELMapper()))
		{
		}

		public PRPA_MT201310UV02PatientMapper(
			IMapper<BoSt.PersonName, ExtSt.PN> nameMapper,
			ICollectionMapper<BoSt.Address, ExtSt.AD> addressMapper,
			IMapper<BoSt.CodedName, ExtSt.CE> codedNameMapper,
			ICollectionMapper<BoSt.Phone, ExtSt.TEL> phoneMapper)
		{
			this.helper = new PatientMapperHelper(nameMapper, addressMapper, codedNameMapper, phoneMapper);
		}

		#endregion

		#region Methods

		protected override ExtSt.PRPA_MT201310UV02Patient MapInternal(BoSt.Patient source)
		{
			var patient = this.helper.CreatePatientWithAttributes<ExtSt.PRPA_MT201310UV02Patient>();

			this.helper.MapPatientIdentities(source, patient);

			var queryResult = new ExtSt.PRPA_MT201310UV02Person();

			// Each helper call writes a different part of the same person object. The generic
			// arguments pick the HL7 types used for the other-id entry and for the language
			// entries.
			this.helper.MapSsn<ExtSt.PRPA_MT201310UV02OtherIDs>(source, queryResult);
			this.helper.MapName(source, queryResult);
			this.helper.MapAddresses(source, queryResult);
			this.helper.MapBirthAndDeathDates(source, queryResult);
			this.helper.MapPhones(source, queryResult);
			this.helper.MapCodedNames<ExtSt.PRPA_MT201310UV02LanguageCommunication>(source, queryResult);

			patient.Item = queryResult;
			patient.subjectOf1 = new[]
			{
				new ExtSt.PRPA_MT201310UV02Subject
				{
					// The observation is constant: class OBS, mood EVN, code IHE_PDQ and value
					// 100. Every patient mapped here therefore reports the same match value.
					queryMatchObservation = new ExtSt.PRPA_MT201310UV02QueryMatchObservation
					{
						classCode = "OBS", moodCode = "EVN", code = new ExtSt.CD { code = "IHE_PDQ" }, value = new ExtSt.INT { value = "100" }
					}
				}
			};
			return patient;
		}

		#endregion
	}
}
