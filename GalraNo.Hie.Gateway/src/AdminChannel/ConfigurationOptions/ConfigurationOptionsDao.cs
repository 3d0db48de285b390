/*
 * Stores the gateway's send-and-receive timeout as one configuration option row, identified by app
 * name "HieGateway", instance "Default" and key "SendAndReceiveTimeout".
 * UpdateConfigurationOptions updates that row when it exists and inserts it otherwise, inside a
 * TransactionScope with a single SubmitChanges.
 */
using System.Configuration;
using System;
using System.Data.Linq;
using System.Linq;
using System.Transactions;
using AutoMapper;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Gateway.AdminChannel.ConfigurationOptions;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ConfigurationOptions;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Db.ConfigurationOptions;
using DbConfigSection = GalraNo.Hie.Configuration.ConfigSections.DbConfigSection;

namespace GalraNo.Hie.Gateway.AdminChannel.ConfigurationOptions
{
    public partial class ConfigurationOptionsDao
    {
        private readonly DbConfigSection config;
        public ConfigurationOptionsDao(DbConfigSection config) { this.config = config; }

        public void UpdateConfigurationOptions(SaveBindingTimeoutRequest request)
        {
            using (var ts = new TransactionScope())
            {
                using (var ctx = new ConfigurationOptionsDataContext(config.ConnectionString))
                {
                    // Only the first row that matches all three names is read; any other matches
                    // are left as they are.
                    var existing = ctx.ConfigurationOptions.FirstOrDefault(a => a.AppName.Equals("HieGateway") && a.InstanceName.Equals("Default") && a.KeyName.Equals("SendAndReceiveTimeout"));
                    if (existing != null)
                    {
                        // The timeout is formatted with the invariant culture, so the stored text
                        // does not vary with the server's regional settings; ModifyTimestamp is
                        // local time from DateTime.Now.
                        existing.OptionValue = request.Timeout.ToString(System.Globalization.CultureInfo.InvariantCulture);
                        existing.ModifyTimestamp = DateTime.Now;
                    }
                    else
                    {
                        // A new row is built as a DTO with CreatedBy and ModifiedBy 0 and is then
                        // mapped to the entity by AutoMapper.
                        var dto = new GalraNo.Hie.Gateway.Contracts.AdminChannelService.ConfigurationOptions.ConfigurationOptionsDto
                                      {
                                                                    AppName = "HieGateway",
                                                                    InstanceName = "Default",
                                                                    KeyName = "SendAndReceiveTimeout",
                                                                    OptionValue = request.Timeout.ToString(System.Globalization.CultureInfo.InvariantCulture),
                                                                    CreatedBy = 0,
                                                                    ModifiedBy = 0,
                                                                    ModifyTimestamp = DateTime.Now
                                                                };
                        var entity = Mapper.Map<GalraNo.Hie.Gateway.Contracts.AdminChannelService.ConfigurationOptions.ConfigurationOptionsDto, GalraNo.Hie.Gateway.Db.ConfigurationOptions.ConfigurationOptions>(dto);
                        ctx.ConfigurationOptions.InsertOnSubmit(entity);
                    }
                    // Sends either the change to the tracked row or the queued insert.
                    ctx.SubmitChanges();
                }
                // Without Complete, disposing the scope would roll back the write.
                ts.Complete();
            }
        }
    }
}
