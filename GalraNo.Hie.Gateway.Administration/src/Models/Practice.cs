/*
 * Practice model whose data annotations limit field lengths: ids to 4 and 5 characters, address
 * lines to 55 and phone to 10, while the creator and modifier ids are kept out of scaffolded
 * views.
 */
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class Practice
    {
        [StringLength(4, ErrorMessage = "PracticeId length cannot exceed 4 chars")]
        public string PracticeId { get; set; }

        [StringLength(5, ErrorMessage = "EnterpriseId length cannot exceed 5 chars")]
        public string EnterpriseId { get; set; }

        public string PracticeName { get; set; }

        [StringLength(55, ErrorMessage = "Address line 1 Length cannot exceed 55 chars")]
        [Display(Name = "Address line 1")]
        public string Address1 { get; set; }

        [StringLength(55, ErrorMessage = "Address line 2 Length cannot exceed 55 chars")]
        [Display(Name = "Address line 2")]
        public string Address2 { get; set; }

        /// <summary>
        /// Length is the only phone check, so 5551234567 fits but a formatted (555) 123-4567
        /// exceeds the 10-character limit.
        /// </summary>
        [StringLength(10, ErrorMessage = "Phone length cannot exceed 10 chars")]
        [DataType(DataType.PhoneNumber)]
        public string Phone { get; set; }

        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
    }
}
