using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    public class CrossCommunityModel
    {
        /// <summary>
		/// Gets or sets the query channel that defines the settings to communicate with an upstream IG using XDS Query transactions.
		/// </summary>
        [DataMember]
        [Display(Name = "Initiating Gateway Query", Description = "Configure Initiating Gateway Query")]
        public InitiatingGatewayQueryModel InitiatingGatewayQuery { get; set; }

		/// <summary>
		/// Gets or sets the retrieve channel that defines the settings to communicate with an upstream IG using XDS Retrieve operations.
		/// </summary>
        [DataMember]
        [Display(Name = "Initiating Gateway Retrival", Description = "Configure Initiating Gateway Retrival")]
        public InitiatingGatewayRetrieveModel InitiatingGatewayRetrieve { get; set; }
    }
}
