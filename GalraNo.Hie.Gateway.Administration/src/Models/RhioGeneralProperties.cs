/*
 * General RHIO properties: a hidden external system id beside an external-system dropdown list, a
 * required description of up to 100 characters, a default flag and a read-only log file path.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class RhioGeneralProperties
    {
        [DisplayName(" ")]
        [UIHint("Hidden")]
        public int ExternalSystemId { get; set; }

        [DisplayName("External System")]
        public SelectedItemList ExternalSystemslist { get; set; }

        [Required]
        [StringLength(100, ErrorMessage = "Description cannot exceed more than 100 characters")]
        public string Description { get; set; }

        /// <summary>
        /// DefaultValue only describes the default; the bool is false anyway until bound.
        /// </summary>
        [DefaultValue(false)]
        [DisplayName("Is Default")]
        [Required]
        public bool IsDefault { get; set; }

        [DisplayName("Log File Path")]
        [UIHint("ReadOnly")]
        public string LogFilePath { get; set; }
    }
}
