/*
 * Maps a patient business object to a PRPA_MT201303UV02Patient that carries only identities and a
 * single name. PatientMapperHelper builds the patient shell with its attributes and copies the
 * ids. The name is mapped separately through the same name mapper that was handed to the helper.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
	using GalraNo.Hie.Core;

	using ExtSt = GalraNo.Hie.ExternalServiceTypes.Hl7;
	using BoSt = GalraNo.Hie.Model.PatientServices;

	internal class PRPA_MT201304UV02PatientMapper : NullAwareMapper<BoSt.Patient, ExtSt.PRPA_MT201303UV02Patient>
	{
		#region Fields

		private readonly PatientMapperHelper helper;
		private readonly IMapper<BoSt.PersonName, ExtSt.PN> nameMapper;

		#endregion

		#region Constructors and Destructors

		/// <summary>
		/// Wires in the default mappers. The address, coded-name and phone mappers reach only the
		/// helper, because MapInternal itself uses just the name mapper.
		/// </summary>
		public PRPA_MT201304UV02PatientMapper()
			: this(
				new PNMapper(),
				new ListMapper<BoSt.Address, ExtSt.AD>(new ADMapper()),
                new CEMapper(),
				new ListMapper<BoSt.Phone, ExtSt.TEL>(new TELMapper()))
		{
		}

		public PRPA_MT201304UV02PatientMapper(
			IMapper<BoSt.PersonName, ExtSt.PN> nameMapper,
			ICollectionMapper<BoSt.Address, ExtSt.AD> addressMapper,
			IMapper<BoSt.CodedName, ExtSt.CE> codedNameMapper,
			ICollectionMapper<BoSt.Phone, ExtSt.TEL> phoneMapper)
		{
			this.helper = new PatientMapperHelper(nameMapper, addressMapper, codedNameMapper, phoneMapper);
			this.nameMapper = nameMapper;
		}

		#endregion

		#region Methods

		protected override ExtSt.PRPA_MT201303UV02Patient MapInternal(BoSt.Patient source)
		{
			var patient = this.helper.CreateMergePatientWithAttributes<ExtSt.PRPA_MT201303UV02Patient>();

			this.helper.MapPatientIdentities(source, patient);

			// Exactly one name entry is emitted, and source.Name is passed to the name mapper as
			// is.
			var queryResult = new ExtSt.PRPA_MT201303UV02Person { name = new[] { this.nameMapper.Map(source.Name) } };

			patient.Item = queryResult;

			return patient;
		}

		#endregion
	}
}
