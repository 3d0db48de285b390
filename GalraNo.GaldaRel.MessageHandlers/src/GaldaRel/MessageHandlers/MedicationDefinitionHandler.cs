using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// This is the MED-UPLD message processor.  It is the message processor that is used to upload
	/// medication definitions to patient portal.
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("MED-UPLD", "A008110D-5C45-4753-A286-0C88DAD7526A", "Medication Defintion Upload", "Medication Structure Upload to Patient Portal", true)]
	public class MedicationDefinitionHandler : MessageProcessorBase<MedicationDefinition>
	{
		/// <summary>
		/// MedicationDefinitionHandler constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public MedicationDefinitionHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage): base(ref cfg, ref msg, isPartOfBulkMessage, "Medication Definition")
		{
		}

	}
}
