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
	/// This is the PATPHARM message processor.  It is the message processor that is used to manage
	/// the patient defined alternate pharmacy.
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("PATPHARM", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Defined Pharmacy", "Patient Defined Pharmacy", true)]
	public class AlternatePharmacyHandler : MessageProcessorBase<PatientAlternatePharmacy>
	{
		/// <summary>
		/// AlternatePharmacyHandler constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public AlternatePharmacyHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage): base(ref cfg, ref msg, isPartOfBulkMessage, "Alternate Pharmacy Update")
		{
		}
	}
}
