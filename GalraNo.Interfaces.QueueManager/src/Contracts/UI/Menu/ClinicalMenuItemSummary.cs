using System;
using System.Linq;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Menu
{
    /// <summary>
    /// Used to mirror the information from the clinicalcache.item_on_tab cache.
    /// </summary>
    public class ClinicalMenuItemSummary
    {
        /// <summary>
        /// For iREM Serialization/Deserialization process, use NO argument constructor. 
        /// Public constructor is remaining to maintain backward compatibility for galrano.
        /// </summary>
        public ClinicalMenuItemSummary()
        { }

        /// <summary>
        /// The private setters mean Type, Id, Id2 and ClinicalId can be set only through these
        /// constructors; Caption stays writable.
        /// </summary>
        public ClinicalMenuItemSummary(ClinicalMenuItemType theType, string theId, string theCaption)
        {
            this.Type = theType;
            this.Id = theId;
            this.Caption = theCaption;
        }

        /// <summary>
        /// Sets the type, Id and caption through the three-argument constructor first, then adds
        /// Id2 and ClinicalId.
        /// </summary>
        public ClinicalMenuItemSummary(ClinicalMenuItemType itemType, string clinicalId, string id, string id2, string caption)
            : this(itemType, id, caption)
        {
            this.Id2 = id2;
            this.ClinicalId = clinicalId;
        }

        public ClinicalMenuItemType Type { get; private set; }
        public string Id { get; private set; }
        public string Id2 { get; private set; }
        public string ClinicalId { get; private set; }
        public string Caption { get; set; }
    }
}
