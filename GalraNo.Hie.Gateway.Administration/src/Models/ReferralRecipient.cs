/*
 * View model for picking a referral recipient: provider and practice option lists, plus create and
 * update forms for the outbound provider.
 */
using System.Collections.Generic;
using System.Web.Mvc;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class ReferralRecipient
    {
        /// <summary>
        /// Required fails only on null here, so an empty list still passes.
        /// </summary>
        [Required(ErrorMessage = "Please select a provider.")]
        public List<SelectListItem> Providers { get; set; }

        [Required(ErrorMessage = "Please select a practice.")]
        public List<SelectListItem> Practices { get; set; }
        public OutboundProviderCreate OutboundProviderCreate { get; set; }
        public OutboundProviderUpdate OutboundProviderUpdate { get; set; }
    }
 
}
