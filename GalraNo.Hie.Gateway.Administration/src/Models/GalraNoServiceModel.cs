/*
 * View model for one service section: a hidden skip flag and a terminologies model that must be
 * present.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    [DisplayName("GalraNo Service")]
    [Description("This service provides Rosetta related services.")]
    public class GalraNoServiceModel
    {
        [DisplayName(" ")]
        [UIHint("Hidden")]
        public bool SkipConfiguration { get; set; }
        /// <summary>
        /// Required makes validation fail when Terminologies is null.
        /// </summary>
        [Required]
        [Browsable(false)]
        public TerminologiesModel Terminologies { get; set; }


    }
}
