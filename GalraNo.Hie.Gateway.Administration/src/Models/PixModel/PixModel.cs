/*
 * Top-level PIX configuration view model holding the HL7 version choice, optional V2 and V3
 * sections and a hidden skip flag.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Attributes;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    [DataContract(Namespace="")]
    [DependencyValidation]
    public class PixModel
    {
        #region Properties

        [DataMember]
        [DisplayName(" ")]
        [UIHint("Hidden")]
        public bool SkipConfiguration { get; set; }

        [DataMember]
        public PixV2Model V2 { get; set; }                        

        [DataMember]
        public PixV3Model V3 { get; set; }     

        /// <summary>
        /// Only Version is required; V2 and V3 have no attribute of their own here.
        /// </summary>
        [DataMember]
        [Required]
        public Hl7VersionModel Version { get; set; }        

        #endregion Properties
    }

}
