/*
 * Turns an association status string into a one-element array holding a SubmissionSetStatus slot.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class AssociationStatusToSlotMapper : IMapper<string, SlotType1[]>
    {
        private readonly XdsSlotBuilder xdsSlotBuilder = new XdsSlotBuilder();

        public SlotType1[] Map(string status)
        {
            var slots = new List<SlotType1>();
            // A null status becomes an empty string, and this overload keeps empty values, so the
            // slot is always built with one value.
            slots.Add(xdsSlotBuilder.Build(XdsSlotName.SubmissionSetStatus, status ?? string.Empty)); // Just make sure it exists.

            return slots.ToArray();
        }
    }
}
