/*
 * Looks up the base ingredients tied to a medication allergy concept id by running one SQL query
 * and turning each result row into an Allergy. The public method holds the database connection and
 * result table for the length of the call and hands the table to a static mapper that builds one
 * Allergy per row. Any exception becomes a logged error and an empty list, so callers see a
 * failure the same way as no match.
 */
namespace GalraNo.Interfaces.QueueManager.Database
{
    using System;
    using System.Collections.Generic;
    using GalraNo.Core;
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.IREM;
    using GalraNo.Data;

    public class AllergyRepository : IAllergyRepository
    {
        private ICoreLogger logger;

        public AllergyRepository(ICoreLogger logger)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("ILogger");
            }

            this.logger = logger;
        }

        /// <summary>
        /// Callers get a non-null list in every case: rows found, no rows, or an exception. The
        /// exit trace is written on each path through the finally block.
        /// </summary>
        public List<Allergy> GetBaseIngredientsForMedicationAllergyIDandType(string id, string type)
        {
            this.logger.Trace("AllergyRepository.GetBaseIngredientsForMedicationAllergyIDandType called");

            try
            {
                // The query first gathers the descriptions of concepts whose id is @id with
                // concept type 2, then takes every concept sharing one of those descriptions and
                // joins it to medication rows. It keeps allergy type 6 rows whose legacy type id
                // equals the medication's concept type, follows the hicl sequence to hic_seqn rows
                // while excluding hic_seqn 9870, and uses distinct to drop repeated rows.
                using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
                using (var dt = new SmartDataTable(@"SELECT distinct " +
                                                   @"  h.hic_seqn AS AllergyID , am.description as AllergyType, am.legacy_type_id as LegacyTypeID, C.DAM_CONCEPT_ID_DESC as AllergyDescription " +
                                                   @"FROM " +
                                                   @"  rdamapm0 c , " +
                                                   @"       rmedmhl0 m , " +
                                                   @"       hictbl h   , " +
                                                   @"       hiclseqnohic i , " +
                                                   @"       fdb_allergy_type_mstr   am " +
                                                   @"WHERE  C.DAM_CONCEPT_ID_DESC in (select dam_concept_id_desc from RDAMAPM0 where dam_concept_id=@id and dam_concept_id_typ=2) " +
                                                   @"  AND    c.dam_concept_id    = m.med_concept_id " +
                                                   @"  AND    am.legacy_type_id   = m.med_concept_id_typ " +
                                                   @"  AND    am.allergy_type_id  = 6 " +
                                                   @"  AND    i.hicl_seqno        = m.hicl_seqno " +
                                                   @"  AND    i.hic_seqn          = h.hic_seqn " +
                                                   @"  AND    i.hic_seqn          != 9870 " , db, new SmartParam[] { new SmartParam("@id", id) }))
                {
                    // Mapping happens inside both using blocks because the rows must be read
                    // before the table and the connection are disposed.
                    return GetAllergyListFromDataTable(dt);
                }
            }
            catch (Exception e)
            {
                this.logger.Error("AllergyRepository.GetBaseIngredientsForMedicationAllergyIDandType threw exception: " + e);
                return new List<Allergy>();
            }
            finally
            {
                this.logger.Trace("AllergyRepository.GetBaseIngredientsForMedicationAllergyIDandType exited");
            }
        }

        /// <summary>
        /// A null or empty table gives an empty list, and rows the mapper returns null for are
        /// skipped.
        /// </summary>
        private static List<Allergy> GetAllergyListFromDataTable(SmartDataTable dt)
        {
            if (dt == null || dt.Count == 0)
            {
                return new List<Allergy>();
            }

            var retList = new List<Allergy>();
            foreach (SmartRow row in dt)
            {
                var all = CreateAllergyFromDataRow(row);
                if (all != null)
                {
                    retList.Add(all);
                }
            }

            return retList;
        }

        private static Allergy CreateAllergyFromDataRow(SmartRow allergyRow)
        {
            if (allergyRow == null)
            {
                return null;
            }

            var all = new Allergy();

            // The indexer names must match the column aliases in the query, so AllergyID
            // (hic_seqn) becomes Code and LegacyTypeID becomes TypeId.
            all.Code = allergyRow["AllergyID"].GetString();
            all.TypeId = allergyRow["LegacyTypeID"].GetString();
            all.TypeDescription = allergyRow["AllergyType"].GetString();
            all.Desc = allergyRow["AllergyDescription"].GetString();

            return all;
        }
    }
}
