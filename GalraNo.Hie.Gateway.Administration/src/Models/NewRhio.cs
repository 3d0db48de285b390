/*
 * Gathers every section needed to create a RHIO: general properties plus PIX, XDS, service,
 * content generation and audit configuration, each of which must be non-null.
 */
using System.ComponentModel.DataAnnotations;
using GalraNo.Hie.Gateway.Administration.Models.PixModel;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class NewRhio
    {
        /// <summary>
        /// Letters, digits, underscore and hyphen only, at most 20 characters: North-Rhio_1 passes,
        /// North Rhio fails on the space.
        /// </summary>
        [Required]
        [StringLength(20, ErrorMessage = "Name cannot exceed more than 20 characters")]
        [RegularExpression("^[a-zA-Z0-9_-]+$", ErrorMessage = "Please remove special characters from RHIO name")]
        public string Name { get; set; }

        [Required]
        public RhioGeneralProperties RhioInformation { get; set; }

        [Required]
        public PixModel.PixModel PixConfiguration { get; set; }

        [Required]
        public XdsModel.XdsModel XdsConfiguraiton { get; set; }

        [Required]
        public GalraNoServiceModel GalraNoServiceConfiguration { get; set; }

        [Required]
        public ContentGeneration ContentGenerationConfiguration { get; set; }

        [Required]
        public AuditModel AuditConfiguration { get; set; }
    }
}
