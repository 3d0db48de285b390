using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// One source type code, stored as its own row so a source identification can hold several.
    /// </summary>
    public class AuditSourceType
    {
        public int Id { get; set; }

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
        public byte SourceType { get; set; }

        /// <summary>
        /// Pointer to the AuditSourceIdentification table.
        /// </summary>
        public virtual AuditSourceIdentification AuditSourceIdentification { get; set; }
    }
}
