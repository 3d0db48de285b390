using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Maps a submission set to a SlotType1 array
    /// </summary>
    public class XdsSubmissionSetToSlotMapper : IMapper<SubmissionSetBo, SlotType1[]>
    {
        private readonly XdsSlotBuilder xdsSlotBuilder;
        /// <summary>
        /// Holds the set being mapped between Map and AddIntendedRecipients. Because of this, one
        /// instance must not serve concurrent Map calls.
        /// </summary>
        private SubmissionSetBo submissionSetBo;

        public XdsSubmissionSetToSlotMapper()
        {
            xdsSlotBuilder = new XdsSlotBuilder();
        }

        /// <summary>
        /// Maps the specified submission set.
        /// </summary>
        /// <param name="submissionSetBo">The submission set.</param>
        /// <returns>The created slots collection.</returns>
        public SlotType1[] Map(SubmissionSetBo submissionSetBo)
        {
            // Validate given data.
            if (submissionSetBo == null)
            {
                throw new System.ArgumentNullException("submissionSet", "A SubmissionSet business object was expected.");
            }

            // Stored before AddIntendedRecipients reads it. The submission time slot is built with
            // nulls exported, so it is always present, with an empty value if the time is unset.
            this.submissionSetBo = submissionSetBo;

            // Create a slot list to build.
            var slots = new List<SlotType1>();

            // Add the submission time.
            slots.Add(xdsSlotBuilder.Build(XdsSlotName.SubmissionTime, submissionSetBo.SubmissionTime));

            // Add the intended recipient.
            AddIntendedRecipients(slots);

            return slots.ToArray();
        }

        private void AddIntendedRecipients(List<SlotType1> slots)
        {
            // No recipients means no recipient slots are added.
            if (submissionSetBo.IntendedRecipients.IsNullOrEmpty()) { return; }

            var intendedRecipientSlots =
                submissionSetBo.IntendedRecipients.Select(
                    recipient =>
                    FormatIntendedRecipientString(recipient)).ToList();

            // Each recipient gets its own slot with a single value, rather than one slot holding
            // many values.
            intendedRecipientSlots.ForEach(item => slots.Add(xdsSlotBuilder.Build(XdsSlotName.SubmissionSetIntendedRecipient, item)));
        }

        /// <summary>
        /// AssigningAuthority and IdDomain are dereferenced, so both must be non-null. For example,
        /// "Clinic", "1.2.3", "42", "F", "G", "1.2.4", "ISO", "E" gives
        /// "Clinic^^^^^^^^^1.2.3|42^F^G^^^^^&amp;1.2.4&amp;ISO|^^Internet^E".
        /// </summary>
        private static string FormatIntendedRecipientString(IntendedRecipient recipient)
        {
            // "<OrganizationName>^^^^^^^^^<OID of RegistryOrganizationIdentifier>|
            // <IDNumber>^<FamilyName>^<GivenName>^^^^^&<OID of IDDomain>&<OIDType of IDDomain>|^^Internet^<Email Address>"
            return "{0}^^^^^^^^^{1}|{2}^{3}^{4}^^^^^&{5}&{6}|^^Internet^{7}".FormatStr(
                        recipient.OrganizationName,
                        recipient.AssigningAuthority.Oid,
                        recipient.IdNumber,
                        recipient.FamilyName,
                        recipient.GivenName,
                        recipient.IdDomain.Oid,
                        recipient.IdDomain.OidType,
                        recipient.EmailAddress
                        );
        }
    }
}
