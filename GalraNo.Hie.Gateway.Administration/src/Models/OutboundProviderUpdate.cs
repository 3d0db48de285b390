/*
 * Edit form model for an outbound provider with the same fields as the create model, plus an
 * IsDelete flag shown as Is Deleted.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Web.Mvc;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class OutboundProviderUpdate
    {
        [ScaffoldColumn(false)]
        public Guid UniqueId { get; set; }

        /// <summary>
        /// SelectListItem entries; MakeSelection in Utils sets Selected only where Value equals the
        /// string passed, for example ExternalPracticeId.
        /// </summary>
        [StringLength(5, ErrorMessage = "Enterprise Id Length cannot exceed 5 chars")]
        public List<SelectListItem> ExternalPracticeList { get; set; }
        [DisplayName("External Practice Id")]
        public string ExternalPracticeId { get; set; }

        [StringLength(4, ErrorMessage = "Practice Id Length cannot exceed 4 chars")]
        public List<SelectListItem> PracticeList { get; set; }
        [DisplayName("Practice Id")]
        public string PracticeId { get; set; }

        [ScaffoldColumn(false)]
        public Guid EmailId { get; set; }

        [ScaffoldColumn(false)]
        public String DeleteIndicator { get; set; }

        /// <summary>
        /// A plain bool shown for editing, unlike the string DeleteIndicator, which
        /// ScaffoldColumn(false) keeps out of scaffolded views.
        /// </summary>
        [Display(Name = "Is Deleted")]
        public bool IsDelete { get; set; }

        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
    }
}
