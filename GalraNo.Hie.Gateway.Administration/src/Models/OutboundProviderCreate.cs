/*
 * Create form model for an outbound provider: practice and external practice ids with
 * SelectListItem lists, plus bookkeeping fields that ScaffoldColumn(false) keeps out of scaffolded
 * views.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Web.Mvc;
using GalraNo.Hie.Gateway.Administration.Utils;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class OutboundProviderCreate
    {
        #region Hidden fields
        [ScaffoldColumn(false)]
        public Guid UniqueId { get; set; }

        /// <summary>
        /// Holds SelectListItem entries; MakeSelection in Utils marks as Selected only those whose
        /// Value equals a given string, such as ExternalPracticeId.
        /// </summary>
        [StringLength(5, ErrorMessage = "Enterprise Id Length cannot exceed 5 chars")]
        public List<SelectListItem> ExternalPracticeList { get; set; }

        [DisplayName("External Practice Id")]
        public string ExternalPracticeId { get; set; }

        /// <summary>
        /// A SelectListItem list like ExternalPracticeList, and MakeSelection works on it the same
        /// way.
        /// </summary>
        [StringLength(4, ErrorMessage = "Practice Id Length cannot exceed 4 chars")]
        public List<SelectListItem> PracticeList { get; set; }

        [DisplayName("Practice Id")]
        public string PracticeId { get; set; }

        [ScaffoldColumn(false)]
        public Guid EmailId { get; set; }

        [ScaffoldColumn(false)]
        public String DeleteIndicator { get; set; }

        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
        #endregion
    }
}
