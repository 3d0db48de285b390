using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    /// <summary>
    /// This Model encapsulates the Audit Element of the configuration and the transport element
    /// </summary>
    public class AuditModel
    {
        [DisplayName(" ")]
        [UIHint("Hidden")]
        public bool SkipConfiguration { get; set; }

        [Required]
        public bool Enabled { get; set; }

        public TransportElementModel Transport { get; set; }
    }
}
