/*
 * Migrates the records of several legacy holding tanks on one worker thread, one tank after
 * another. For each tank it processes the document, image, medication and lab ids in that order,
 * using the document, medication and lab result migrators. A failing entry is logged, counted and
 * skipped, so the rest of the entries still run. After every entry the main form callback gets a
 * percentage, and after each tank the holding tank callback gets that tank's outcome, measured
 * against counters saved when the tank began; once all tanks finish, the main form callback
 * receives -1.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.HoldingTankMigrator;
using GalraNo.Core.Logging;


namespace GalraNo.Interfaces.MigrationProgram
{
    public class LegacyMigrator
    {
        List<LegacyHoldingTankManager> legacyManagerList = new List<LegacyHoldingTankManager>();
        /// <summary>
        /// Entries handled in the current tank, failures included; reset to zero at the start of
        /// each tank.
        /// </summary>
        int processed =0;
        /// <summary>
        /// Sum of NumberOfEntries over all tanks, used as the denominator of every progress
        /// percentage.
        /// </summary>
        int totalEntries;

        MainForm.ThreadCallBack mainFormCallBack;
        HoldingTank.HoldingTankCallBack holdingTankCallBack;

        /// <summary>
        /// Set once all tanks are finished; from then on progress reports -1 instead of a
        /// percentage.
        /// </summary>
        bool done = false;
        bool allSucceeded = true;

        int documentFailures = 0;
        int medicationFailures = 0;
        int labFailures = 0;
        int imageFailures = 0;

        List<string> errorLog = new List<string>();

        /// <summary>
        /// Values of errorLog.Count and the four failure counters at the start of the current tank,
        /// so the per-tank report can subtract them.
        /// </summary>
        int batchStartErrors = 0;
        int batchStartDocumentFailures = 0;
        int batchStartImageFailures = 0;
        int batchStartMedicationFailures = 0;
        int batchStartLabFailures = 0;

        /// <summary>
        /// The total comes from each manager's NumberOfEntries, not from counting its id lists.
        /// </summary>
        public LegacyMigrator(List<LegacyHoldingTankManager> holdingTankManagerList)
        {
            totalEntries = 0;
            legacyManagerList = holdingTankManagerList;
            
            foreach(LegacyHoldingTankManager holdingTankManager in legacyManagerList)
            {
                totalEntries = totalEntries + holdingTankManager.NumberOfEntries;
            }
        }

        public List<string> ErrorLog
        {
            get { return errorLog; }
        }

        public int MedicationFailures
        {
            get { return medicationFailures; }
        }

        public int DocumentFailures
        {
            get { return documentFailures; }
        }

        public int LabFailures
        {
            get { return labFailures; }
        }
        public int ImageFailures
        {
            get { return imageFailures; }
        }
        public bool AllSucceeded
        {
            get { return allSucceeded; }
            set { allSucceeded = value; }
        }

        /// <summary>
        /// Returns at once; the migration runs on a new thread, so both callbacks are invoked from
        /// that thread rather than the caller's. The callbacks are stored before Start because the
        /// thread uses them right away.
        /// </summary>
        public void LegacyMigratorStart(MainForm.ThreadCallBack mainFormCallBack, HoldingTank.HoldingTankCallBack holdingTankCallBack)
        {
            this.mainFormCallBack = mainFormCallBack;
            this.holdingTankCallBack = holdingTankCallBack;
            System.Threading.Thread t = new System.Threading.Thread(MigrateAllLegacyRecords);
            t.Start();
        }

        private void MigrateAllLegacyRecords()
        {
            for (int i = 0; i < legacyManagerList.Count; i++)
            {
                processed = 0;
                // The snapshot is taken before the four passes so that UpdateHoldingTankStatus(i)
                // sees only this tank's changes; i is the tank's index in the list given to the
                // constructor.
                batchStartErrors = errorLog.Count;
                batchStartDocumentFailures = documentFailures;
                batchStartImageFailures = imageFailures;
                batchStartMedicationFailures = medicationFailures;
                batchStartLabFailures = labFailures;
                MigrateDocumentLegacyEntries(legacyManagerList[i]);
                MigrateImageLegacyEntries(legacyManagerList[i]);
                MigrateMedicationLegacyEntries(legacyManagerList[i]);
                MigrateLabLegacyEntries(legacyManagerList[i]);
                UpdateHoldingTankStatus(i);
            }
            // done is set before the final call so that call reports -1; with an empty list this
            // is the only progress report.
            done = true;
            CalculateAndUpdateProgress();
        }

        private void UpdateHoldingTankStatus(int i)
        {
            // The failure counts, errorLog and allSucceeded keep running totals for all batches,
            // so each batch's status is reported as the change since that batch started.
            List<string> batchErrors = errorLog.GetRange(batchStartErrors, errorLog.Count - batchStartErrors);
            // Success is true only if this tank added no errors. Example: with 3 errors logged
            // before the tank and 5 after, GetRange(3, 2) returns two errors and success is false.
            holdingTankCallBack(i, batchErrors.Count == 0, batchErrors, documentFailures - batchStartDocumentFailures, imageFailures - batchStartImageFailures, medicationFailures - batchStartMedicationFailures, labFailures - batchStartLabFailures);
        }

        private void MigrateDocumentLegacyEntries(LegacyHoldingTankManager legacyManager)
        {
            DocumentHTMigrator documentMigrator = new DocumentHTMigrator(legacyManager.DBClient);
            // Each id string is parsed to a Guid inside the try, so a malformed or null id counts
            // as a document failure, just like a failed migration. The finally block increments
            // processed and reports progress for successes and failures alike.
            foreach (string legacyDocumentId in legacyManager.DocumentIds)
            {
                try
                {
                    documentMigrator.MigratorRow(new Guid(legacyDocumentId));
                }
                catch (Exception e)
                {
                    string error = "LegacyMigratorForm.MigrateDocumentLegacyEntries threw exception: " + e;
                    Logger.Error(error);
                    errorLog.Add(error);
                    documentFailures++;
                    allSucceeded = false;
                }
                finally
                {
                    processed++;
                    CalculateAndUpdateProgress();
                }
            }
        }

        private void MigrateImageLegacyEntries(LegacyHoldingTankManager legacyManager)
        {
            // Image ids also go through a DocumentHTMigrator, but their failures are counted in
            // imageFailures.
            DocumentHTMigrator imageMigrator = new DocumentHTMigrator(legacyManager.DBClient);
            foreach (string legacyImageId in legacyManager.ImageIds)
            {
                try
                {
                    imageMigrator.MigratorRow(new Guid(legacyImageId));
                }
                catch (Exception e)
                {
                    string error = "LegacyMigratorForm.MigrateImageLegacyEntries threw exception: " + e;
                    Logger.Error(error);
                    errorLog.Add(error);
                    imageFailures++;
                    allSucceeded = false;
                }
                finally
                {
                    processed++;
                    CalculateAndUpdateProgress();
                }
            }

        }

        private void MigrateMedicationLegacyEntries(LegacyHoldingTankManager legacyManager)
        {
            MedicationHTMigrator medMigrator = new MedicationHTMigrator(legacyManager.DBClient);
            foreach (string legacyMedicationId in legacyManager.MedicationIds)
            {
                try
                {
                    medMigrator.MigratorRow(new Guid(legacyMedicationId));
                }
                catch (Exception e)
                {
                    string error = "LegacyMigratorForm.MigrateMedicationLegacyEntries threw exception: " + e;
                    Logger.Error(error);
                    errorLog.Add(error);
                    medicationFailures++;
                    allSucceeded = false;
                }
                finally
                {
                    processed++;
                    CalculateAndUpdateProgress();
                }
            }
        }

        private void MigrateLabLegacyEntries(LegacyHoldingTankManager legacyManager)
        {
            LabResultHTMigrator labMigrator = new LabResultHTMigrator(legacyManager.DBClient);
            // Lab entries are keyed by ProdAccession and UniquePatNum rather than a Guid string,
            // so only the migration call itself can fail here.
            foreach(LegacyLabHTId legacyLab in legacyManager.LabIds)
            {
                try
                {
                    labMigrator.MigrateRow(legacyLab.ProdAccession, legacyLab.UniquePatNum);
                }
                catch (Exception e)
                {
                    string error = "LegacyMigratorForm.MigrateLabLegacyEntries threw exception: " + e;
                    Logger.Error(error);
                    errorLog.Add(error);
                    labFailures++;
                    allSucceeded = false;
                }
                finally
                {
                    processed++;
                    CalculateAndUpdateProgress();
                }
            }
        }

        private void CalculateAndUpdateProgress()
        {
            // The done check comes first, so the final call never divides.
            if (done)
            {
                mainFormCallBack(-1);
                return;
            }
            // The percentage is processed / totalEntries * 100, rounded by Convert.ToInt32 to the
            // nearest integer with ties to even: 25 of 200 gives 12.5, which is reported as 12.
            mainFormCallBack(Convert.ToInt32((Convert.ToDouble(processed) / (Convert.ToDouble(totalEntries))) * 100));
        }
    }
}
