#region Includes

using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// Represents the critera when looking a zip code
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class ZipCodeLookUpInfo : IExtensibleDataObject
    {
        /// <summary>
        /// Implements IExtensibleDataObject.ExtensionData
        /// </summary>
        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        /// <summary>
        /// Is it a Primary City
        /// </summary>
        [DataMember()]
        [Column("primary_city_ind")]
        public string IsPrimaryCity { get; set; }

        /// <summary>
        /// Gets or Sets the CityId
        /// </summary>
        [DataMember()]
        [Column("city_id")]
        public string CityId { get; set; }

        /// <summary>
        /// Gets or Sets th CityName
        /// </summary>
        [DataMember()]
        [Column("city_name")]
        public string CityName { get; set; }

        /// <summary>
        /// Gets or Sets th StateId
        /// </summary>
        [DataMember()]
        [Column("state_id")]
        public string StateId { get; set; }

        /// <summary>
        /// Gets or Sets the State Name
        /// </summary>
        [DataMember()]
        [Column("state_name")]
        public string StateName { get; set; }

        /// <summary>
        /// Gets or Sets the CountryId
        /// </summary>
        [DataMember()]
        [Column("country_id")]
        public string CountryId { get; set; }

        /// <summary>
        /// Gets or Sets the Country Name
        /// </summary>
        [DataMember()]
        [Column("country_name")]
        public string Country { get; set; }
    }
}
