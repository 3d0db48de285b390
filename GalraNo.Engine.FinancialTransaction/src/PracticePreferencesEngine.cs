/*
 * Answers per-practice configuration questions for financial transactions by reading preference,
 * tax and miscellaneous records through three data-access objects that share one optional database
 * client. Most public methods do a fresh lookup by practice id and reduce the record to a single
 * flag, id, caption or date. GetSimLibID and GetEncDerivePosInd throw ApplicationException when
 * the preference record is missing, while tax and miscellaneous getters fall back to false,
 * Guid.Empty or an empty string. Most tax settings only count when the practice's tax-charges
 * switch is on.
 */
using System;
using System.Globalization;
using System.Threading;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
	public class PracticePreferencesEngine : IPracticePreferencesEngine
	{
		private IPracticeMiscDataAccess _practiceMiscDataAccess;
        private IPracticeMiscDataAccess PracticeMiscDataAccess
        {
            // All three accessors follow one pattern: an injected instance is kept, otherwise one
            // is created on first read with the shared database client if set, or with the
            // parameterless constructor.
            get { return _databaseClient == null ? (_practiceMiscDataAccess ?? (_practiceMiscDataAccess = new PracticeMiscDataAccess())) : (_practiceMiscDataAccess ?? (_practiceMiscDataAccess = new PracticeMiscDataAccess(_databaseClient))); }
        }

		private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private IPracticePreferencesDataAccess PracticePreferencesDataAccess
        {
            get { return _databaseClient == null ? (_practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = new PracticePreferencesDataAccess())) : (_practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = new PracticePreferencesDataAccess(_databaseClient))); }
        }

		private IPracticeTaxesDataAccess _practiceTaxesDataAccess;
        private IPracticeTaxesDataAccess PracticeTaxesDataAccess
        {
            get { return _databaseClient == null ? (_practiceTaxesDataAccess ?? (_practiceTaxesDataAccess = new PracticeTaxesDataAccess())) : (_practiceTaxesDataAccess ?? (_practiceTaxesDataAccess = new PracticeTaxesDataAccess(_databaseClient))); }
        }

        private DatabaseClient _databaseClient;

        public PracticePreferencesEngine(DataAccessEnvironment parms = null)
        {
            // Injected data-access objects may each be null; the accessors then build any missing
            // one on demand.
            if(parms != null) {
                _databaseClient = parms.DatabaseClient;
                _practiceMiscDataAccess = parms.PracticeMiscDataAccess;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
                _practiceTaxesDataAccess = parms.PracticeTaxesDataAccess;
            }
        }

        #region IPracticePreferencesEngine Members

        /// <summary>
        /// The Guid.Empty assigned first is always overwritten, since a missing record throws
        /// before the assignment.
        /// </summary>
        public Guid GetSimLibID(string practiceId)
        {
            var ret = Guid.Empty;
            var practicePreferencesData = PracticePreferencesDataAccess.Get(practiceId);
            if (practicePreferencesData == null)
            {
                throw new ApplicationException(string.Format("PracticePreference record not found or wrong count for practice_id {0}.", practiceId));
            }
            ret = practicePreferencesData.ServiceItemLibraryId;
            return ret;
        }

        /// <summary>
        /// Unlike the tax getters, a missing preference record is an error here rather than a false
        /// result.
        /// </summary>
        public bool GetEncDerivePosInd(string practiceId)
        {
            var practicePreferencesData = PracticePreferencesDataAccess.Get(practiceId);
            if (practicePreferencesData == null)
            {
                throw new ApplicationException(string.Format("PracticePreference record not found or wrong count for practice_id {0}.", practiceId));
            }
            return practicePreferencesData.ChargeDerivePOSEncounterFacIndicator;
        }

        /// <summary>
        /// Each tax getter calls GetPracticeTaxData, which runs a new data-access Get every time;
        /// this class keeps no records between calls.
        /// </summary>
        public bool GetTaxChargesInd(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxChargesIndicator;
        }

        /// <summary>
        /// Returns Guid.Empty when there is no tax record or tax charges are disabled, even if a
        /// library id is stored.
        /// </summary>
        public Guid GetTaxRateLibrary(string practiceId)
        {
            var ret = Guid.Empty;
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            if (practiceTaxesData != null)
            {
                if (practiceTaxesData.EnableTaxChargesIndicator)
                {
                    ret = practiceTaxesData.TaxRateLibraryId;
                }
            }

            return ret;
        }

        /// <summary>
        /// Exemption does not depend on the tax-charges switch; only EnableTaxExemptionIndicator is
        /// checked.
        /// </summary>
        public bool GetTaxExemptionInd(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxExemptionIndicator;
        }

        /// <summary>
        /// Same shape as GetTaxRateLibrary but gated on the exemption flag: a record with exemption
        /// off and a stored library id yields Guid.Empty.
        /// </summary>
        public Guid GetTaxExemptLibrary(string practiceId)
        {
            var ret = Guid.Empty;
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            if (practiceTaxesData != null)
            {
                if (practiceTaxesData.EnableTaxExemptionIndicator)
                {
                    ret = practiceTaxesData.TaxExemptionLibraryId;
                }
            }
            return ret;

        }

        /// <summary>
        /// This and the following sub-options need both the master tax-charges flag and their own
        /// flag; a record with the specific flag set but tax charges off returns false.
        /// </summary>
        public bool GetApplyTaxesByRxStatusInd(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxChargesIndicator && practiceTaxesData.ApplyTaxesByRxStatusIndicator;
        }

        public bool GetApplyTaxesAtLineItemInd(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxChargesIndicator && practiceTaxesData.ApplyTaxChargesAtLineItemIndicator;
        }

        public bool GetSummarizeTaxesWithLineItemsInd(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxChargesIndicator && practiceTaxesData.SummarizeTaxesWithLineItemsIndicator;
        }

        public bool GetRollupTaxChargesOnCorrespondence(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxChargesIndicator && practiceTaxesData.RollUpTaxChargesOnCorrespIndicator;
        }

        /// <summary>
        /// Yields string.Empty when the record is missing or tax charges are off; otherwise the
        /// stored caption is returned unchanged.
        /// </summary>
        public string GetRollupCaption(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxChargesIndicator ? practiceTaxesData.RollUpCaption : string.Empty;
        }

        public bool GetHideTaxChargesOnClaimsInd(string practiceId)
        {
            var practiceTaxesData = GetPracticeTaxData(practiceId);
            return practiceTaxesData != null && practiceTaxesData.EnableTaxChargesIndicator && practiceTaxesData.HideTaxChargesOnClaimsIndicator;
        }

        /// <summary>
        /// Returns whatever the data access gives; the getters in this class treat a null result as
        /// no tax setup.
        /// </summary>
        public PracticeTaxesData GetPracticeTaxData(string practiceId)
        {
            return PracticeTaxesDataAccess.Get(practiceId);
        }

        /// <summary>
        /// Auto-close practices and those with no stored closing date get the data access's system
        /// date; otherwise the stored text is parsed.
        /// </summary>
        public DateTime GetClosingDate(string practiceId)
        {
            var dt = DateTime.Now;
            var practice = PracticePreferencesDataAccess.Get(practiceId);

            if (practice.AutoCloseIndicator)
            {
                dt = PracticePreferencesDataAccess.GetSystemDate();
            }
            else if (string.IsNullOrEmpty(practice.CurrentClosingDate))
            {
                dt = PracticePreferencesDataAccess.GetSystemDate();
            }
            else if (!DateTime.TryParseExact(practice.CurrentClosingDate.Trim(), "yyyyMMdd", Thread.CurrentThread.CurrentCulture, DateTimeStyles.None, out dt))
            {
                // Fallback for any other layout: Convert.ToDateTime reads the untrimmed text with
                // the current culture and throws FormatException if it cannot parse it.
                dt = Convert.ToDateTime(practice.CurrentClosingDate);
            }
            return dt;
        }

        /// <summary>
        /// Passes straight through to the same system-date source GetClosingDate uses.
        /// </summary>
        public DateTime GetSystemDate()
        {
            return PracticePreferencesDataAccess.GetSystemDate();
        }

        /// <summary>
        /// A missing misc record makes the result false.
        /// </summary>
        public bool GetUseWIPStatusEncounterInd(string practiceId)
        {
            var practiceMiscData = PracticeMiscDataAccess.Get(practiceId);
            return practiceMiscData != null && practiceMiscData.EncInProgressInd && practiceMiscData.EncInProgressInd;
        }

        /// <summary>
        /// Same fallback: a missing misc record reports that the in-progress status cannot be
        /// changed.
        /// </summary>
        public bool GetInProgressStatusCanBeChangedInd(string practiceId)
        {
            var practiceMiscData = PracticeMiscDataAccess.Get(practiceId);
            return practiceMiscData != null && practiceMiscData.ConvertInProgressInd && practiceMiscData.ConvertInProgressInd;
        }

        #endregion
    }
}
