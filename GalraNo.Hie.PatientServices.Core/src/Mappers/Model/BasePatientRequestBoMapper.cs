/*
 * Base for mappers that turn an HL7 patient message with a control act into a TRequest
 * create-or-update patient request. Header fields are copied one by one, each guarded against
 * null. The patient found under the first subject's registration event is then handed to the
 * demographics mapper injected by the subclass constructor.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
	using System.Linq;

	using GalraNo.Hie.Core;
	using GalraNo.Hie.Core.BusinessObjects;
	using GalraNo.Hie.Core.Extensions;

	using ExtSt = GalraNo.Hie.ExternalServiceTypes.Hl7;
	using BoSt = GalraNo.Hie.Model.PatientServices;

	public abstract class BasePatientRequestBoMapper<TRequest> : NullAwareMapper<ExtSt.IHl7MessageWithControlAct, TRequest>
		where TRequest : BoSt.Server.CreateOrUpdatePatientRequestBo, new()
	{
		#region Fields

		private readonly IMapper<ExtSt.IHl7PatientWithDemographics, BoSt.Patient> patientBoMapper;

		#endregion

		#region Constructors and Destructors

		protected BasePatientRequestBoMapper(IMapper<ExtSt.IHl7PatientWithDemographics, BoSt.Patient> patientBoMapper)
		{
			// Stored once and used by every MapInternal call to turn the registration patient into
			// a Patient business object.
			this.patientBoMapper = patientBoMapper;
		}

		#endregion

		#region Methods

		/// <summary>
		/// The header (message id, sending and receiving systems), the patient's ids with their domains and the
		/// patient's demographics, from the message's first registration subject.
		/// </summary>
		protected override TRequest MapInternal(ExtSt.IHl7MessageWithControlAct source)
		{
			var result = new TRequest();
			if (source.id != null)
			{
				result.MessageId = source.id.root;
			}

			// Only the first receiver is read. An empty list or a null first entry leaves
			// ReceivingSystemId unset.
			if (!source.Receiver.IsNullOrEmpty() && source.Receiver[0] != null)
			{
				result.ReceivingSystemId = source.Receiver[0].Device.GetDeviceOid();
			}

			if (source.Sender != null)
			{
				result.SendingSystemId = source.Sender.Device.GetDeviceOid();
			}

			var controlActProcess = source.ControlActProcess;
			// If any link on the path to the registration subject is missing, the request still
			// comes back with its header filled but no patient ids or patient.
			if (controlActProcess == null ||
				controlActProcess.Subject.IsNullOrEmpty() ||
				controlActProcess.Subject[0].RegistrationEvent == null ||
				controlActProcess.Subject[0].RegistrationEvent.Subject1 == null)
			{
				return result;
			}

			var patient = controlActProcess.Subject[0].RegistrationEvent.Subject1.Patient;
			if (patient != null)
			{
				// A null id array becomes an empty list. Each II becomes a domain patient id from
				// its extension, with its root as the assigning authority; a null entry becomes a
				// null item.
				result.PatientIds = (patient.Id ?? new ExtSt.II[0]).Select(id => id.ToDomainPatientId()).ToList();
				result.Patient = patientBoMapper.Map(patient);
			}

			return result;
		}

		#endregion
	}
}
