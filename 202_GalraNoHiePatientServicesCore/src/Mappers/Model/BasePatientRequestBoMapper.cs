namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
	using GalraNo.Hie.Core;
	using GalraNo.Hie.Core.BusinessObjects;

	using ExtSt = GalraNo.Hie.ExternalServiceTypes.Hl7;
	using BoSt = GalraNo.Hie.Model.PatientServices;

	/// <summary>
	/// Base for mappers that turn an HL7 message with a control act into a create-or-update
	/// request; TRequest needs a parameterless constructor.
	/// </summary>
	public abstract class BasePatientRequestBoMapper<TRequest> : NullAwareMapper<ExtSt.IHl7MessageWithControlAct, TRequest>
		where TRequest : BoSt.Server.CreateOrUpdatePatientRequestBo, new()
	{
		#region Fields

		private readonly IMapper<ExtSt.IHl7PatientWithDemographics, BoSt.Patient> patientBoMapper;

		#endregion

		#region Constructors and Destructors

		protected BasePatientRequestBoMapper(IMapper<ExtSt.IHl7PatientWithDemographics, BoSt.Patient> patientBoMapper)
		{
			// Kept for derived mappers that convert the message's patient into the model patient.
			this.patientBoMapper = patientBoMapper;
		}

		#endregion
	}
}
