/*
 * Form models for creating and updating an inbound provider. The two classes carry the same
 * fields, except that the update form adds an editable Is Deleted flag alongside the hidden
 * DeleteIndicator string.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Web.Mvc;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class InboundProviderCreate
    {
        [ScaffoldColumn(false)]
        public Guid UniqueId { get; set; }

        /// <summary>
        /// Caps the value at 5 characters: "12345" passes and "123456" fails. Null and empty values
        /// pass because nothing marks the field required.
        /// </summary>
        [StringLength(5, ErrorMessage="EnterpriseId Length cannot exceed 5 chars" )]
        [DisplayName("Enterprise Id")]
        public string EnterpriseId { get; set; }

        /// <summary>
        /// Option list for the view, with no validation attached; PracticeId is a separate plain
        /// string property.
        /// </summary>
        public List<SelectListItem> Practices { get; set; }

        [DisplayName("Practice Id")]
        public string PracticeId { get; set; }

        [ScaffoldColumn(false)]
        public Guid EmailId { get; set; }

        [ScaffoldColumn(false)]
        public string DeleteIndicator { get; set; }

        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
    }
    public class InboundProviderUpdate
    {
        [ScaffoldColumn(false)]
        public Guid UniqueId { get; set; }

        [StringLength(5, ErrorMessage = "EnterpriseId Length cannot exceed 5 chars")]
        [DisplayName("Enterprise Id")]
        public string EnterpriseId { get; set; }

        

        public List<SelectListItem> Practices { get; set; }

        [DisplayName("Practice Id")]
        public string PracticeId { get; set; }

        [ScaffoldColumn(false)]
        public Guid EmailId { get; set; }

        [ScaffoldColumn(false)]
        public string DeleteIndicator { get; set; }

        /// <summary>
        /// A non-nullable bool, so an unchecked box binds as false.
        /// </summary>
        [Display(Name = "Is Deleted")]
        public bool IsDelete { get; set; }

        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
    }
}
