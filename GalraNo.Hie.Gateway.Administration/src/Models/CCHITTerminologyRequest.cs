/*
 * Carries the one external system id a request must supply.
 */
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class CCHITTerminologyRequest
    {
        [Required]
        public int ExternalSystemId { get; set; }
    }
}
