/*
 * Writes auto CCD import configurations and the practice rows linked to them by ConfigurationId,
 * mapping DTOs to LINQ to SQL entities with AutoMapper. Each public method opens a
 * TransactionScope and then a fresh AutoCcdImportDataContext from the stored connection string, so
 * every SubmitChanges in a call joins one ambient transaction. The work is committed only if
 * Complete is reached before the scope is disposed; otherwise it is rolled back.
 */
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Gateway.AdminChannel.AutoCCDImport;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.AutoCcdImport;
using GalraNo.Hie.Gateway.Db.AutoCcdImport;
using System.Transactions;

namespace GalraNo.Hie.Gateway.AdminChannel.AutoCcdImport
{
    public partial class AutoCcdImportDao
    {
        private readonly DbConfigSection config;
        public AutoCcdImportDao(DbConfigSection config) { this.config = config; }


        /// <summary>
        /// Updates the configuration found by ConfigurationId; when none matches, nothing is
        /// written and the call returns normally.
        /// </summary>
        public void EditAutoCcdImportCnfg(AutoCcdImportCnfgDto autoCcdImportCnfgDto)
        {
            using (var ts = new TransactionScope())
            {
                using (var ctx = new AutoCcdImportDataContext(config.ConnectionString))
                {

                    var autoCcdImportCnfg = ctx.AutoCcdImportCnfg.FirstOrDefault(cnfg => cnfg.ConfigurationId.Equals(autoCcdImportCnfgDto.ConfigurationId));
                    if (autoCcdImportCnfg != null)
                    {


                        // Copies the DTO's values onto the tracked entity in place, so the
                        // following SubmitChanges issues an update rather than an insert.
                        Mapper.Map<AutoCcdImportCnfgDto, AutoCcdImportCnfg>(autoCcdImportCnfgDto, autoCcdImportCnfg);
                        ctx.SubmitChanges();

                        // A null Practices list leaves the stored practices untouched, while an
                        // empty list deletes them all and inserts none.
                        if (autoCcdImportCnfgDto.Practices != null)
                        {
                            //Delete all then insert again
                            var pracs = from autoCcdImportPrac in ctx.GetTable<AutoCcdImportPrac>()
                                        where autoCcdImportPrac.ConfigurationId.Equals(autoCcdImportCnfgDto.ConfigurationId)
                                        select autoCcdImportPrac;
                            // Old rows are deleted and submitted before the new ones are inserted,
                            // and a failure in either step rolls back the configuration update
                            // too.
                            ctx.AutoCcdImportPrac.DeleteAllOnSubmit(pracs);
                            ctx.SubmitChanges();

                            foreach (var pracDto in autoCcdImportCnfgDto.Practices)
                            {
                                // Every new practice row gets CreatedBy and ModifiedBy 0 and the
                                // configuration's id, whatever its DTO carries, and each insert is
                                // submitted on its own.
                                var autoCcdImportPrac = Mapper.Map<AutoCcdImportPracDto, AutoCcdImportPrac>(pracDto);
                                autoCcdImportPrac.CreatedBy = 0;
                                autoCcdImportPrac.ModifiedBy = 0;
                                autoCcdImportPrac.ConfigurationId = autoCcdImportCnfgDto.ConfigurationId;
                                ctx.AutoCcdImportPrac.InsertOnSubmit(autoCcdImportPrac);
                                ctx.SubmitChanges();
                            }

                            ctx.SubmitChanges();
                        }
                    }
                }

                // Also reached when no configuration matched, which commits an empty transaction.
                ts.Complete();

            }
        }

        /// <summary>
        /// Inserts a configuration and its practices, then returns the ConfigurationId the entity
        /// carries after its insert is submitted.
        /// </summary>
        public int AddAutoCcdImportCnfg(AutoCcdImportCnfgDto autoCcdImportCnfgDto)
        {
            using (var ts = new TransactionScope())
            {
                using (var ctx = new AutoCcdImportDataContext(config.ConnectionString))
                {
                    var autoCcdImportCnfg = Mapper.Map<AutoCcdImportCnfgDto, AutoCcdImportCnfg>(autoCcdImportCnfgDto);
                    autoCcdImportCnfg.CreatedBy = 0;
                    autoCcdImportCnfg.ModifiedBy = 0;
                    ctx.AutoCcdImportCnfg.InsertOnSubmit(autoCcdImportCnfg);
                    ctx.SubmitChanges();
                    // Writes that id back into the caller's DTO, so the object passed in is
                    // changed.
                    autoCcdImportCnfgDto.ConfigurationId = autoCcdImportCnfg.ConfigurationId;

                    // With no practices the scope is completed before returning, so the
                    // configuration insert is kept and its id is valid.
                    if (autoCcdImportCnfgDto.Practices == null)
                    {
                        ts.Complete();
                        return autoCcdImportCnfgDto.ConfigurationId;
                    }

                    foreach (var pracDto in autoCcdImportCnfgDto.Practices)
                    {
                        var autoCcdImportPrac = Mapper.Map<AutoCcdImportPracDto, AutoCcdImportPrac>(pracDto);
                        autoCcdImportPrac.CreatedBy = 0;
                        autoCcdImportPrac.ModifiedBy = 0;
                        autoCcdImportPrac.ConfigurationId = autoCcdImportCnfg.ConfigurationId;
                        ctx.AutoCcdImportPrac.InsertOnSubmit(autoCcdImportPrac);
                        ctx.SubmitChanges();
                        // The UniqId the inserted row carries after submission is copied back into
                        // the caller's practice DTO.
                        pracDto.UniqId = autoCcdImportPrac.UniqId;
                    }
                }
                // If any practice insert throws, this is skipped and the configuration insert is
                // rolled back with it.
                ts.Complete();
            }

            return autoCcdImportCnfgDto.ConfigurationId;
        }

        /// <summary>
        /// Deletes a configuration together with all practice rows that carry its id.
        /// </summary>
        public void DeleteAutoCcdImportCnfg(int cnfgId)
        {
            using (var ts = new TransactionScope())
            {
                using (var ctx = new AutoCcdImportDataContext(config.ConnectionString))
                {
                    var autoCcdImportCnfg =
                        ctx.GetTable<AutoCcdImportCnfg>()
                           .Where(cnfg => cnfg.ConfigurationId.Equals(cnfgId))
                           .FirstOrDefault();
                    if (autoCcdImportCnfg == null)
                    {
                        // Returning here disposes the scope without Complete, which changes
                        // nothing because nothing was written.
                        return;
                    }

                    var pracs = from autoCcdImportPrac in ctx.GetTable<AutoCcdImportPrac>()
                                where autoCcdImportPrac.ConfigurationId.Equals(cnfgId)
                                select autoCcdImportPrac;
                    // The practice deletions and the configuration deletion are queued and sent
                    // together by a single SubmitChanges.
                    ctx.AutoCcdImportPrac.DeleteAllOnSubmit(pracs);

                    ctx.AutoCcdImportCnfg.DeleteOnSubmit(autoCcdImportCnfg);
                    ctx.SubmitChanges();
                }
                ts.Complete();
            }
        }
    }
}
