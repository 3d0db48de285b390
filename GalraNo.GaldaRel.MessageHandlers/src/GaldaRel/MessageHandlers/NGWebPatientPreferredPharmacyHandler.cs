using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// NGWeb Upload Patient Preferred Pharmacy - Upload Pharmacy Info from web to client
    /// </summary>
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("PREFPHARM", "A008110D-5C45-4753-A286-0C88DAD7526A",
         "Patient Preferred Pharmacy",
         "Export Patient Preferred Pharmacy", true)]
    public sealed class NGWebPatientPreferredPharmacyHandler : MessageProcessorBase<PatientPreferredPharmacy>
    {
        //constructor
        public NGWebPatientPreferredPharmacyHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Preferred Pharmacy")
        { }
    }
}
