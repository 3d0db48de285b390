/*
 * Form model for two SOAP header settings, a from address string and a use-to-address flag, each
 * labelled and described through Display.
 */
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class CustomSoapHeaderModel
    {
        [Display(Name = "From Address", Description = "From Address in SOAP Header")]
        public string FromAddress { get; set; }

        [Display(Name = "Use To Address", Description = "Use To Address in SOAP Header")]
        public bool UseToAddress { get; set; }
    }
}
