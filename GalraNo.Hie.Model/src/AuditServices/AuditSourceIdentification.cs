using System.Collections.Generic;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// Describes the system that reported the event; each one can carry several source type codes.
    /// </summary>
    public class AuditSourceIdentification
    {
        public AuditSourceIdentification()
        {
            // Starts empty; a source can report more than one type.
            AuditSourceTypes = new HashSet<AuditSourceType>();
        }

        public int Id { get; set; }

        /// <summary>
        /// Logical source location within the enterprise; e.g. Operating Room, Billing, etc...
        /// </summary>
        public string AuditEnterpriseSiteId { get; set; }

        /// <summary>
        /// Identifier of the source where the event originated. Typically, a person's login name, or an IP address.
        /// </summary>
        public string AuditSourceId { get; set; }

        /// <summary>
        /// Pointer to the AuditMessage table.
        /// </summary>
        public virtual AuditMessage AuditMessage { get; set; }

        /// <summary>
        /// Code specifying the type of source where the event originated.
        /// 
        /// 1 = User interface
        /// 2 = Web Server
        /// 3 = Application Server
        /// 4 = Database Server
        /// 5 = Security Server/Intrusion_Detection Server
        /// 6 = Network Component/Node
        /// 7 = Physical Network
        /// 8 = Internet/Public Network
        /// 9 = Other
        /// </summary>
        public virtual ICollection<AuditSourceType> AuditSourceTypes { get; set; }
    }
}
