namespace GalraNo.Hie.Gateway.GalraNoServices.BL
{
    using System;

    /// <summary>
    /// Business Object to carry request to store HIE Audit transactions
    /// </summary>
    public class HieTransactionAuditBo
    {
        /// <summary>
        /// Gets or sets the audit guid
        /// </summary>
        public Guid SeqNo { get; set; }

        /// <summary>
        /// person id
        /// </summary>
        public Guid PersonId { get; set; }

        /// <summary>
        /// Gets or sets Status
        /// </summary>
        public string Status { get; set; }

        /// <summary>
        /// Gets or sets Comments
        /// </summary>
        public string Comments { get; set; }

        /// <summary>
        /// Gets or sets Type
        /// </summary>
        public string Type { get; set; }

        /// <summary>
        /// Gets or sets Count
        /// </summary>
        public int Count { get; set; }

        /// <summary>
        /// Gets or sets CreatedBy
        /// </summary>
        public int CreatedBy { get; set; }

        /// <summary>
        /// Gets or sets ModifiedBy
        /// </summary>
        public int ModifiedBy { get; set; }
    }
}
