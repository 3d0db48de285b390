using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    [DataContract(Namespace = "")]
    public class HeaderElementModel
    {
        #region Constructors

        /// <summary>
        /// Parameterless constructor, leaving both names null until they are set.
        /// </summary>
        public HeaderElementModel()
        {}

        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderElementModel"/> class.
        /// </summary>
        /// <param name="applicationName">Name of the application.</param>
        /// <param name="facility">The facility.</param>
        public HeaderElementModel(string applicationName, string facility)
        {
            ApplicationName = applicationName;
            Facility = facility;
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Gets or sets the name of the application.
        /// </summary>
        /// <value>The name of the application.</value>
        [Display(Name = "Application Name", Description = "The name of the application")]
        [DataMember]
        [Required]
        public string ApplicationName { get; set; }

        /// <summary>
        /// Gets or sets the facility.
        /// </summary>
        /// <value>The facility.</value>
        [DataMember]
        [Display(Name = "Facility Name", Description = "The name of the facility")]
        public string Facility { get; set; }

        #endregion Properties
    }
}
