/*
 * Builds an InformationSource for a deserialized CDA object from one of two places: the
 * informant's assigned entity, or else the author's assigned author. The chosen element supplies
 * an id through AssignSourceId, a person name converted from EN, organization details through
 * AssignRepresentedOrganizationToSource, and a phone list filtered from its telecom collection.
 * Because the input is dynamic, every member access and Has... check binds at runtime. An object
 * that passes neither path's checks yields an empty InformationSource rather than null.
 */
namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{    
    using System;
    using GalraNo.Core.Logging;
    using GalraNo.Hie.Discrete.Model;
    using GalraNo.Hie.Discrete.Parsing.Extensions;
    using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
    using System.Linq;
    using Phone = GalraNo.Hie.Discrete.Model.Phone;
    using AssignedAuthorTelecomCollection = GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_AssignedAuthor.telecomCollection;
    using AssignedEntityTelecomCollection = GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_AssignedEntity.telecomCollection;

    /// <summary> Abstract base class containing parsing routines for elements common to the CDA. </summary>
    internal abstract partial class CdaElementsParser
    {
        /// <summary> Detects the information source of the specified object. </summary>
        /// <param name="data"> The deserialized object. </param>
        /// <param name = "checkInformant"> Whether or not to attempt to discover source information from the
        /// informant element (data.informant.assignedEntity) before falling back to the author. </param>
        /// <returns> An instance of <see cref="InformationSource" /> containing the parsed data. </returns>
        protected InformationSource DetectSource(dynamic data, bool checkInformant = true)
        {
            if (data == null)
            {
                // Rejecting null here stops the runtime binder from failing later on the first
                // member access with a less clear error.
                throw new ArgumentNullException("data");
            }

            // Created up front so the same instance is returned whether the informant branch, the
            // author branch or neither one fills it.
            var source = new InformationSource();
            Logger.Trace("Detecting Source for the " + data.GetType());

            // The informant and author branches are exclusive, so their data is never merged. If
            // any check here fails, or checkInformant is false, control falls through to the
            // author path.
            if (checkInformant && data.Hasinformant() && data.informant.HasassignedEntity() && !data.informant.assignedEntity.HasnullFlavor() && data.informant.assignedEntity != null)
            {
                Logger.Trace("data.Hasinformant() && data.informant.HasassignedEntity() && !data.informant.assignedEntity.HasnullFlavor() && data.informant.assignedEntity != null");

                // The id is assigned before the optional name, organization and phone details, so
                // it is set whenever this branch runs.
                this.AssignSourceId(data.informant.assignedEntity, source);

                if (data.informant.assignedEntity.HasassignedPerson() && !data.informant.assignedEntity.assignedPerson.HasnullFlavor() &&
                    data.informant.assignedEntity.assignedPerson.Hasname() && !data.informant.assignedEntity.assignedPerson.name.HasnullFlavor())
                {
                    Logger.Trace("data.informant.assignedEntity.HasassignedPerson() && !data.informant.assignedEntity.assignedPerson.HasnullFlavor() && data.informant.assignedEntity.assignedPerson.Hasname() && !data.informant.assignedEntity.assignedPerson.name.HasnullFlavor()");

                    // The cast to EN is needed because extension methods such as ToModel cannot
                    // bind on a dynamic receiver.
                    source.Name = ((EN)data.informant.assignedEntity.assignedPerson.name).ToModel();
                }

                // Both the Has check and the null check must pass before the organization is
                // handed on, since Has... alone is not relied on here.
                if (data.informant.assignedEntity.HasrepresentedOrganization() && data.informant.assignedEntity.representedOrganization != null &&
                    !data.informant.assignedEntity.representedOrganization.HasnullFlavor())
                {
                    Logger.Trace("(data.informant.assignedEntity.HasrepresentedOrganization() && data.informant.assignedEntity.representedOrganization != null && !data.informant.assignedEntity.representedOrganization.HasnullFlavor()");

                    this.AssignRepresentedOrganizationToSource(data.informant.assignedEntity.representedOrganization, source);
                }

                if (data.informant.assignedEntity.Hastelecom())
                {
                    Logger.Trace("data.informant.assignedEntity.Hastelecom()");

                    // The cast gives LINQ's Cast, Where and Select a static type, since they are
                    // extension methods. An entry is kept only if it is non-null, has no
                    // nullFlavor, and has both a non-empty use and a non-empty value2. For
                    // example, three telecoms where one lacks use give two phones. The list
                    // replaces Phones rather than adding to it.
                    source.Phones = ((AssignedEntityTelecomCollection)data.informant.assignedEntity.Mytelecoms)
                        .Cast<TEL>()
                        .Where(t => t != null && !t.HasnullFlavor() && t.Hasuse() && !string.IsNullOrEmpty(t.use.Value) && t.Hasvalue2() && !string.IsNullOrEmpty(t.value2.Value))
                        .Select(t => new Phone {Number = t.value2.Value, Use = t.use.Value })
                        .ToList();
                }
            }
            else if (data.Hasauthor() && data.author.HasassignedAuthor() && !data.author.assignedAuthor.HasnullFlavor())
            {
                Logger.Trace("data.Hasauthor() && data.author.HasassignedAuthor() && !data.author.assignedAuthor.HasnullFlavor()");

                // The author path fills the same fields, in the same order, as the informant path.
                this.AssignSourceId(data.author.assignedAuthor, source);

                if (data.author.assignedAuthor.HasassignedPerson() && !data.author.assignedAuthor.assignedPerson.HasnullFlavor() && data.author.assignedAuthor.assignedPerson.Hasname() && !data.author.assignedAuthor.assignedPerson.name.HasnullFlavor())
                {
                    Logger.Trace("data.author.assignedAuthor.HasassignedPerson() && !data.author.assignedAuthor.assignedPerson.HasnullFlavor() && data.author.assignedAuthor.assignedPerson.Hasname() && !data.author.assignedAuthor.assignedPerson.name.HasnullFlavor()");

                    source.Name = ((EN)data.author.assignedAuthor.assignedPerson.name).ToModel();
                }

                // The organization details are copied onto source by the shared helper, the same
                // one the informant path uses.
                if (data.author.assignedAuthor.HasrepresentedOrganization() && data.author.assignedAuthor.representedOrganization != null && !data.author.assignedAuthor.representedOrganization.HasnullFlavor())
                {
                    Logger.Trace("(data.author.assignedAuthor.HasrepresentedOrganization() && data.author.assignedAuthor.representedOrganization != null && !data.author.assignedAuthor.representedOrganization.HasnullFlavor()");

                    this.AssignRepresentedOrganizationToSource(data.author.assignedAuthor.representedOrganization, source);
                }

                // Unlike the informant path, this branch also skips the whole collection when the
                // telecom element itself carries a nullFlavor.
                if (data.author.assignedAuthor.Hastelecom() && !data.author.assignedAuthor.telecom.HasnullFlavor())
                {
                    Logger.Trace("data.author.assignedAuthor.Hastelecom()");

                    // The per-entry filter matches the informant path, so both sources produce
                    // phones under the same rules.
                    source.Phones = ((AssignedAuthorTelecomCollection)data.author.assignedAuthor.Mytelecoms)
                        .Cast<TEL>()
                        .Where(t => t != null && !t.HasnullFlavor() && t.Hasuse() && !string.IsNullOrEmpty(t.use.Value) && t.Hasvalue2() && !string.IsNullOrEmpty(t.value2.Value))
                        .Select(t => new Phone { Number = t.value2.Value, Use = t.use.Value })
                        .ToList();
                }
            }

            // The result may hold only some fields, or none, depending on which checks above
            // passed.
            return source;
        }
    }
}
