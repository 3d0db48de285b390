/*
 * Groups the Logger settings and the advanced logging options so that a single view can edit both.
 */
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Configuration.ConfigSections;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class LoggerModel
    {
        public Logger Logging { get; set; }
        public AdvancedLoggingOptions Advanced { get; set; }
    }
}
