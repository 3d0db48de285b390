/*
 * Turns an author business object into an array of ebXML slots. It builds one slot each for
 * person, institution, role and specialty, adds a telecommunication slot only when an email
 * address is present, and then drops any null slots before returning.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;


namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class AuthorToSlotMapper :
        IMapper<AuthorBo, SlotType1[]>
    {
        private readonly XdsSlotBuilder xdsSlotBuilder = new XdsSlotBuilder();

        #region IMapper Members

        public SlotType1[] Map(AuthorBo authorBo)
        {
            if (authorBo == null)
            {
                throw new ArgumentNullException("author", "An author business object was expected.");
            }

            var slots = new List<SlotType1>();

            slots.Add(xdsSlotBuilder.Build(XdsSlotName.AuthorPerson, false, authorBo.Person));
            slots.Add(xdsSlotBuilder.Build(XdsSlotName.AuthorInstitution, false, authorBo.Institution));
            slots.Add(xdsSlotBuilder.Build(XdsSlotName.AuthorRole, false, authorBo.Role));
            slots.Add(xdsSlotBuilder.Build(XdsSlotName.AuthorSpecialty, false, authorBo.Specialty));
            AddTelecommunication(authorBo, slots);

            // Filtering here removes any null the slot builder returned, so the array holds only
            // real slots. It may contain fewer than four entries, or none.
            return slots.Where(s => s != null).ToArray();
        }

        #endregion

        private void AddTelecommunication(AuthorBo authorBo, IList<SlotType1> slots)
        {
            // With no email address, no telecommunication slot is added at all, rather than one
            // with an empty value.
            if (authorBo.EmailAddress.IsNullOrEmpty())
            {
                return;
            }

            var value = "^^Internet^{0}".FormatStr(authorBo.EmailAddress);
            slots.Add(xdsSlotBuilder.Build(XdsSlotName.AuthorTelecommunication, value));
        }
    }
}
