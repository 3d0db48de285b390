/*
 * Describes who a message is addressed to, by person name, organization and email address, with
 * ids tied to assigning authorities.
 */
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class IntendedRecipient
    {
        public string EmailAddress { get; set; }
        public string OrganizationName { get; set; }
        public string OrganizationId { get; set; }
        public AssigningAuthorityBo AssigningAuthority { get; set; }
        public string IdNumber { get; set; }
        public AssigningAuthorityBo IdDomain { get; set; }
        public string FamilyName { get; set; }
        public string GivenName { get; set; }

        /// <summary>
        /// Builds "name (email)". The name is "Given Family" when FamilyName has text, otherwise
        /// OrganizationName. For example, GivenName null, FamilyName "Doe" and EmailAddress null
        /// give " Doe ()", with a leading space and empty parentheses.
        /// </summary>
        public string GetDisplayRecepient()
        {
            string format = "{0} ({1})";
            string name;
            if (!FamilyName.IsNullOrEmpty())
            {
                name = $"{GivenName ?? ""} {FamilyName ?? ""}";
            }
            else
            {
                name = OrganizationName ?? "";
            }

            return string.Format(format, name, EmailAddress);
        }
    }
}
