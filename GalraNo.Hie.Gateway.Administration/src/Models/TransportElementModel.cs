/*
 * Settings for a network transport endpoint: IP and port, an optional transport type, connection
 * timeout, retry count and delay, a security section and a TLS switch. The constructor seeds the
 * numeric defaults, and Range attributes bound the retry count and delay during validation.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.ConfigSections.Server;
using GalraNo.Hie.Configuration.Validators;
using GalraNo.Hie.Gateway.Administration.Core.CustomAttribute;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class TransportElementModel
    {
        /// <summary>
        /// Sets the defaults here because DefaultValue on Timeout assigns nothing: a fresh instance
        /// has 3 retries, 200 ms between retries and a 4000 ms timeout.
        /// </summary>
        public TransportElementModel()
        {
            NumRetries = 3;
            SleepBetweenRetries = 200;
            Timeout = 4000;
        }

        [DataMember]
        [Display(Name = "IP", Description = "IP address")]
        [Required]
        public string Ip { get; set; }

        [Display(Name = "Port",
            Description = "Port number")]
        [DataMember]
        [Required]
        public int Port { get; set; }

        [Display(Name = "Transport Type",
            Description = "The transport and framing protocols to use")]
        [DataMember]
        public TransportType? TransportType { get; set; }

        [DataMember]
        [Display(Name = "Connection Timeout",
            Description = "Time (in milliseconds) after which the connection will be closed if there is no activity")]
        [DefaultValue(4000)]
        public int Timeout { get; set; }

        /// <summary>
        /// Range bounds are inclusive: 0 and 10 pass, 11 fails with the message given.
        /// </summary>
        [Display(Name = "Number Of Retries",
            Description =
                "Number of retries before returning error. Must be positive number between 0 and 10")]
        [Range(typeof(int), "0", "10", ErrorMessage = "Number of retries value must be positive number between 0 and 10")]
        [DataMember]
        public int NumRetries { get; set; }

        /// <summary>
        /// Inclusive 0 to 10000 ms: 10000 passes, 10001 fails.
        /// </summary>
        [Display(Name = "Milliseconds Before Retrying Connection",
            Description =
                "Time (in milliseconds) before retrying connection. Must be positive number between 0 and 10000")]
        [Range(typeof(int), "0", "10000", ErrorMessage = "Milliseconds before retrying connection value must be positive number between 0 and 10000")]
        [DataMember]
        public int SleepBetweenRetries { get; set; }

        [DataMember]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        [UIHint("Security")]
        [ClientIdentifier]
        public SecurityElementModel Security { get; set; }

        [DataMember]
        [Display(Name = "Use TLS", Description = "Enable or disable transport layer security")]
        public bool UseTls { get; set; }
    }
}
