/*
 * Carries one consent policy record between the presenter and the consent form. It holds the
 * policy, the chosen permission code, the owning external system, and Y/N strings for an attached
 * document and for not asking again. It also lists the permissions a user may choose for this
 * policy.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.Shared.Consent.BusinessObjects
{
    public class HieConsentDto
    {
        public int PolicyId { get; set; }
        public Guid ConsentUniqueId { get; set; }
        public string Policy { get; set; }
        public string HasDocument { get; set; }
        public string DocumentLocation { get; set; }
        public Guid DocumentId { get; set; }
        public string DoNotAskAgain { get; set; }
        public string DoNotAskAgainReason { get; set; }       
        public string Model { get; set; }
        public string Permission { get; set; }
        public string PermissionDisplayName { get; set; }
        public DateTime LastUpdated { get; set; }
        public int ExternalSystemId { get; set; }
        public string ExternalSystemName { get; set; }
        public List<HieConsentPermissionDto> Permissions { get; set; }

        public HieConsentDto()
        {
            // Starts as an empty list, so a new instance binds as an empty permission list rather
            // than null.
            Permissions = new List<HieConsentPermissionDto>();
        }       
    }
}
