/*
 * Form model for creating an external practice, whose data annotations drive labels, scaffolding
 * and validation. Unlike the update model it has no practice or enterprise id, and its delete,
 * creator and modifier fields are hidden from scaffolded views.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class ExternalPracticeCreate
    {
        [DisplayName("Practice name")]
        public string PracticeName { get; set; }

        [DisplayName("Address line 1")]
        [StringLength(55, ErrorMessage = "Address Line1 Length cannot exceed 55 chars")]
        public string Address1 { get; set; }

        [StringLength(55, ErrorMessage = "Address Line2 Length cannot exceed 55 chars")]
        [DisplayName("Address line 2")]
        public string Address2 { get; set; }

        /// <summary>
        /// Accepts ten digits with an optional bracketed area code and optional -, . or space
        /// separators, so (555) 123-4567 and 555.123.4567 pass but 5551234 fails.
        /// </summary>
        [DataType(DataType.PhoneNumber)]
        [RegularExpression("^\\(?([0-9]{3})\\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4})$", ErrorMessage = "Invalid Phone Number")]
        public string Phone { get; set; }

        public string City { get; set; }

        [StringLength(2, ErrorMessage = "State must be an abbreviation.")]
        public string State { get; set; }

        public string Zip { get; set; }

        [ScaffoldColumn(false)]
        [Display(Name = "Is Deleted")]
        public string DeleteIndicator { get; set; }

        [ScaffoldColumn(false)]
        public int CreatedBy { get; set; }

        [ScaffoldColumn(false)]
        public int ModifiedBy { get; set; }
    }
}
