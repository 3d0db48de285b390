using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    [DataContract(Namespace = "")]
    public class MessageHeaderModel
    {
        #region Constructors

        /// <summary>
        /// Parameterless constructor, leaving Sending and Receiving null until they are set.
        /// </summary>
        public MessageHeaderModel()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MessageHeaderModel"/> class.
        /// </summary>
        /// <param name="sendingAppName">Name of the sending app.</param>
        /// <param name="sendingFacName">Name of the sending fac.</param>
        /// <param name="receivingAppName">Name of the receiving app.</param>
        /// <param name="receivingFacName">Name of the receiving fac.</param>
        public MessageHeaderModel(string sendingAppName, string sendingFacName, string receivingAppName, string receivingFacName)
        {
            Sending = new HeaderElementModel(sendingAppName, sendingFacName);
            Receiving = new HeaderElementModel(receivingAppName, receivingFacName);
        }

        #endregion Constructors

        #region Properties

        [DataMember]
        [Display(Name = "Sending System", Description = "Sending system header information")]
        [Required]
        public HeaderElementModel Sending { get; set; }

        [Display(Name = "Receiving System", Description = "Receiving system header information")]
        [DataMember]
        [Required]
        public HeaderElementModel Receiving { get; set; }

        #endregion Properties
    }
}
