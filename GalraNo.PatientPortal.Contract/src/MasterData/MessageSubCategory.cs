/*
 * Holds message subcategory master data; each property is both a data member and mapped to a
 * database column, so the same object serves the service contract and data access.
 */
#region Using Directive

using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.MasterData
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class MessageSubCategory : IExtensibleDataObject
    {


        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion
        [DataMember]
        [Column("row_id")]
        public Guid SubCategoryId { get; set; }

        /// <summary>
        /// An int, unlike the Guid row and practice ids, linking the subcategory to its category.
        /// </summary>
        [DataMember]
        [Column("category_id")]
        public int CategoryId { get; set; }

        [DataMember]
        [Column("nx_practice_id")]
        public Guid NXPracticeId { get; set; }

        [DataMember]
        [Column("name")]
        public string Name { get; set; }

        [DataMember]
        [Column("description")]
        public string Description { get; set; }

        /// <summary>
        /// The timestamps are non-nullable DateTime, so an unset one is DateTime.MinValue.
        /// </summary>
        [DataMember]
        [Column("create_timestamp")]
        
        public DateTime CreateTimestamp { get; set; }
        /// <summary>
        /// The creator is stored as an int, not a Guid.
        /// </summary>
        [DataMember]
        [Column("created_by")]
        
        public int CreatedBy { get; set; }

        [DataMember]
        [Column("modify_timestamp")]
        
        public DateTime ModifyTimestamp { get; set; }

        [DataMember]
        [Column("modified_by")]        
        public int ModifiedBy { get; set; }
    }
}
