/*
 * Form model for editing an external practice, validated through data annotations. It adds the
 * practice and enterprise ids, capped at 4 and 5 characters, and a visible IsDeleted flag
 * alongside the hidden DeleteIndicator string.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class ExternalPracticeUpdate
    {
        [StringLength(4, ErrorMessage = "PracticeId Length cannot exceed 4 chars")]
        [DisplayName("Practice Id")]
        public string PracticeId { get; set; }

        [StringLength(5, ErrorMessage = "EnterpriseId Length cannot exceed 5 chars")]
        [DisplayName("External Practice Id")]
        public string EnterpriseId { get; set; }

        [DisplayName("Practice name")]
        public string PracticeName { get; set; }

        [DisplayName("Address line 1")]
        [StringLength(55, ErrorMessage = "Address Line1 Length cannot exceed 55 chars")]
        public string Address1 { get; set; }

        [StringLength(55, ErrorMessage = "Address Line2 Length cannot exceed 55 chars")]
        [DisplayName("Address line 2")]
        public string Address2 { get; set; }

        /// <summary>
        /// Unlike the create model, phone is limited only by length, so the 10-digit 5551234567
        /// passes while the 14-character (555) 123-4567 fails.
        /// </summary>
        [StringLength(10, ErrorMessage = "Phone Length cannot exceed 10 chars")]
        [DataType(DataType.PhoneNumber)]
        public string Phone { get; set; }

        public string City { get; set; }

        [StringLength(2, ErrorMessage = "State must be an abbreviation.")]
        public string State { get; set; }

        public string Zip { get; set; }

        [ScaffoldColumn(false)]
        [Display(Name = "Is Deleted")]
        public string DeleteIndicator { get; set; }

        /// <summary>
        /// Shares the Is Deleted label with DeleteIndicator, but only this boolean appears in
        /// scaffolded views.
        /// </summary>
        [DisplayName("Is Deleted")]
        public bool IsDeleted { get; set; }

        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
    }
}
