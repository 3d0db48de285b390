using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// This is the MEDASSIGN message processor.  It is the message processor that is used to manage
	/// medication assignments to patients.
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("MEDASSIGN", "A008110D-5C45-4753-A286-0C88DAD7526A", "Medication Assignment", "Med Assign", true)]
	public class MedicationAssign : MessageProcessorBase<PatientMedication>
	{
		/// <summary>
		/// MedicationAssign handler constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public MedicationAssign(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage): base(ref cfg, ref msg, isPartOfBulkMessage, "Medication Assigment")
		{
		}
	}
}
