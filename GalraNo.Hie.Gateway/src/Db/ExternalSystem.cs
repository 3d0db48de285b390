/*
 * Maps an external system's row and its related rows for vendor type, stored keys and IVs, which
 * are linked through LINQ to SQL associations. ExternalSystemBaseType follows
 * ExternalSystemBaseTypeId to a type row. ExternalSystemAuths gathers the auth rows whose
 * ExternalSystemId equals Id, and each auth row's IvNavigation follows its IvId to an IV row. The
 * navigation properties are backed by EntityRef and EntitySet fields, which LINQ to SQL fills when
 * a DataContext loads the entity.
 */
using System;
using System.Data.Linq;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "external_system")]
    public class ExternalSystem
    {
        [Column(Name = "external_system_id")]
        public int Id { get; set; }
        [Column(Name = "external_system_name")]
        public string Name { get; set; }
        [Column(Name = "external_type")]
        public string Type { get; set; }
        [Column(Name = "external_system_oid")]
        public string Oid { get; set; }
        /// <summary>
        /// This is the raw column string; no conversion to bool happens here.
        /// </summary>
        [Column(Name = "EMPI_trusted_connection")]
        public string IsEmpiTrustedConnection { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
        [Column(Name = "external_system_base_id")]
        public int ExternalSystemBaseId { get; set; }
        [Column(Name = "external_system_base_type_id")]
        public int ExternalSystemBaseTypeId { get; set; }

        /// <summary>
        /// This is the backing store named in the Association's Storage. Being a struct, it needs
        /// no initialisation, and reading Entity on an object loaded by a context may trigger a
        /// deferred load.
        /// </summary>
        private EntityRef<ExternalSystemBaseType> externalSystemBaseType;

        /// <summary>The vendor type of the system's base (its external_system_base_type row).</summary>
        [Association(Storage = "externalSystemBaseType", ThisKey = "ExternalSystemBaseTypeId", OtherKey = "ExternalSystemBaseTypeId")]
        public ExternalSystemBaseType ExternalSystemBaseType
        {
            get { return externalSystemBaseType.Entity; }
            set { externalSystemBaseType.Entity = value; }
        }

        /// <summary>
        /// The set is created up front so the getter does not return null, even on an object built
        /// with new rather than loaded from a context.
        /// </summary>
        private EntitySet<ExternalSystemAuth> externalSystemAuths = new EntitySet<ExternalSystemAuth>();

        /// <summary>The system's stored keys (its external_system_auth rows).</summary>
        [Association(Storage = "externalSystemAuths", ThisKey = "Id", OtherKey = "ExternalSystemId")]
        public EntitySet<ExternalSystemAuth> ExternalSystemAuths
        {
            get { return externalSystemAuths; }
            // Assign copies the given items into the existing set instead of replacing the
            // instance, so the collection LINQ to SQL tracks stays the same object.
            set { externalSystemAuths.Assign(value); }
        }
    }

    [Table(Name = "external_system_base_type")]
    public class ExternalSystemBaseType
    {
        [Column(Name = "external_system_base_type_id", IsPrimaryKey = true)]
        public int ExternalSystemBaseTypeId { get; set; }
        [Column(Name = "vendor_type_id")]
        public int VendorTypeId { get; set; }
    }

    /// <summary>An external system's stored key: its check value, the encrypted key and the IV it was encrypted with.</summary>
    [Table(Name = "external_system_auth")]
    public class ExternalSystemAuth
    {
        [Column(Name = "external_system_id", IsPrimaryKey = true)]
        public int ExternalSystemId { get; set; }
        [Column(Name = "crc_value")]
        public string CrcValue { get; set; }
        [Column(Name = "encrypted_skey_value")]
        public string EncryptedSKeyValue { get; set; }
        /// <summary>
        /// This is nullable, so an auth row may have no IV; then IvNavigation has no row to follow
        /// and yields null.
        /// </summary>
        [Column(Name = "iv_id")]
        public int? IvId { get; set; }

        private EntityRef<ExternalSystemIv> ivNavigation;

        [Association(Storage = "ivNavigation", ThisKey = "IvId", OtherKey = "IvId")]
        public ExternalSystemIv IvNavigation
        {
            get { return ivNavigation.Entity; }
            set { ivNavigation.Entity = value; }
        }
    }

    [Table(Name = "external_system_iv")]
    public class ExternalSystemIv
    {
        [Column(Name = "iv_id", IsPrimaryKey = true)]
        public int IvId { get; set; }
        [Column(Name = "iv_value")]
        public string IVValue { get; set; }
    }
}
