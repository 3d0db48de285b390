/*
 * Provides encounter-level operations for financial transactions: reading an encounter, working
 * out and saving its billing status, checking discounts, payer settings and pending approvals, and
 * copying an encounter forward for equipment rental. Each data access object is either taken from
 * the DataAccessEnvironment given to the constructor or built lazily on first use by the private
 * properties, and is then kept for the life of the engine. GetEncounterStatus derives a status
 * from charges and claim information. UpdateClosingDatesAndStatus then turns that status into
 * single-character codes stamped on the encounter and its charges. CopyForwardEncounterForRental
 * adds a new encounter and appends an audit entry to a list owned by the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.DataAccess.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.Engine.FinancialTransaction
{
    /// <summary>
    /// Each public call goes through the lazy properties below, so one instance reuses the same
    /// data access objects across calls.
    /// </summary>
    public class EncounterEngine : IEncounterEngine
    {
        #region Properties
        /// <summary>
        /// These fields are filled either by the constructor from the environment or on first use
        /// by the matching property; a value that was injected is never replaced.
        /// </summary>
        private IChargeDataAccess _chargeDataAccess;
        private IEncounterPayerDataAccess _encounterPayerDataAccess;
        private IPatientEncounterDataAccess _patientEncounterDataAccess;
        private ITransactionDataAccess _transactionDataAccess;
        private DatabaseClient _databaseClient;

        private IChargeDataAccess ChargeDataAccess
        {
            // When no DatabaseClient was supplied, a missing instance is built with the
            // parameterless constructor, otherwise with the shared client. The result is stored in
            // the field, so later calls return the same object. The other three properties follow
            // the same pattern.
            get { return this._databaseClient == null ? this._chargeDataAccess = this._chargeDataAccess ?? new ChargeDataAccess() : this._chargeDataAccess = this._chargeDataAccess ?? new ChargeDataAccess(_databaseClient); }
        }

        private IEncounterPayerDataAccess EncounterPayerDataAccess
        {
            get { return this._databaseClient == null ? this._encounterPayerDataAccess = this._encounterPayerDataAccess ?? new EncounterPayerDataAccess() : this._encounterPayerDataAccess = this._encounterPayerDataAccess ?? new EncounterPayerDataAccess(_databaseClient); }
        }

        private IPatientEncounterDataAccess PatientEncounterDataAccess
        {
            get { return this._databaseClient == null ? this._patientEncounterDataAccess = this._patientEncounterDataAccess ?? new PatientEncounterDataAccess() : this._patientEncounterDataAccess = this._patientEncounterDataAccess ?? new PatientEncounterDataAccess(_databaseClient); }
        }

        private ITransactionDataAccess TransactionDataAccess
        {
            get { return this._databaseClient == null ? this._transactionDataAccess = this._transactionDataAccess ?? new TransactionDataAccess() : this._transactionDataAccess = this._transactionDataAccess ?? new TransactionDataAccess(_databaseClient); }
        }
        #endregion

        /// <summary>
        /// With null parms every data access object is created lazily with its default constructor.
        /// With an environment, any member it leaves null is still created lazily, using its
        /// DatabaseClient when that is set.
        /// </summary>
        public EncounterEngine(DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _chargeDataAccess = parms.ChargeDataAccess;
                _encounterPayerDataAccess = parms.EncounterPayerDataAccess;
                _patientEncounterDataAccess = parms.PatientEncounterDataAccess;
                _transactionDataAccess = parms.TransactionDataAccess;
            }
        }
        #region Public Methods
        public PatientEncounterData GetEncounter(Guid encounterId)
        {
            return this.PatientEncounterDataAccess.Get(encounterId);
        }

        public void UpdateClosingDatesAndStatus(Guid encounterId, PatientEncounterData.EncounterStatusEnum encounterStatusEnum, DateTime closingDate, IEnumerable<ChargeProcClaimCobIndicators> chargesClaimInformation, IEnumerable<ChargeData> charges, int userid)
        {
            // A status with no character code, such as Unknown, yields null here, and the method
            // then returns without writing anything.
            char? representation = TranslateToEncounterStatusCharRepresentationFrom(encounterStatusEnum);
            List<ChargeData> chargeList = new List<ChargeData>();

            if (!representation.HasValue)
            {
                return;
            }
            
            // For RecalcRequired the encounter is saved with 'R', but each charge gets its own
            // code: "B" when any claim row for that charge has a non-empty ClaimId, else "U".
            if(encounterStatusEnum == PatientEncounterData.EncounterStatusEnum.RecalcRequired)
            {
                foreach (var charge in charges)
                {
                    // For example, a charge with one claim row that has a ClaimId and another that
                    // has none still becomes "B", because Any needs only one match.
                    if (chargesClaimInformation.Any(cc => cc.ChargeId == charge.ChargeId && !cc.ClaimId.IsNullOrEmpty()))
                        charge.Status = "B";
                    else
                        charge.Status = "U";

                    chargeList.Add(charge);
                }
            }
            else
            {
                foreach(ChargeData charge in charges)
                {
                    // For every other translatable status, each charge takes the encounter's code,
                    // e.g. Intermediate gives 'I' on the encounter and "I" on every charge. The
                    // ChargeData objects passed in are changed in place.
                    charge.Status = representation.Value.ToString();
                    chargeList.Add(charge);
                }
            }
            
            // The encounter code, closing date and updated charges are handed over together in one
            // call.
            PatientEncounterDataAccess.UpdateClosingDatesAndStatus(encounterId, representation.Value, closingDate, chargeList, userid);

        }

        /// <summary>
        /// Determines what the encounter status should be from the charges
        /// and their claim information, and returns it.
        /// </summary>
        public PatientEncounterData.EncounterStatusEnum GetEncounterStatus(bool isSelfPay, IEnumerable<ChargeProcClaimCobIndicators> chargesClaimInformation, IEnumerable<ChargeData> charges)
        {
            // When there is no claim information at all, the result is Unbilled without looking at
            // the charges.
            if (chargesClaimInformation == null || chargesClaimInformation.Count() == 0)
            {
                return this.TranslateToEncounterStatusEnumRepresentationFrom('U');
            }            
            
            // A charge counts as carrying a balance if its line item balance, any of its three COB
            // amounts, or its patient amount is non-zero.
            bool hasBalance = charges.Any(x => x.LineItemBalance != 0 || x.Cob1Amt != 0 || x.Cob2Amt != 0 || x.Cob3Amt != 0 || x.PatientAmt != 0);

            // Self-pay encounters skip the claim checks: they are PaidOut with no balance and
            // Unbilled otherwise.
            if (isSelfPay)
            {
                if (!hasBalance)
                    return TranslateToEncounterStatusEnumRepresentationFrom('H');
                else
                    return this.TranslateToEncounterStatusEnumRepresentationFrom('U');
            }

            // If no claim row has a ClaimId, nothing has been billed, so the result is Unbilled
            // even when balances exist.
            if (chargesClaimInformation.All(cc => cc.ClaimId.IsNullOrEmpty()))
            {
                return this.TranslateToEncounterStatusEnumRepresentationFrom('U');
            }

            // Any COB indicator on any claim row takes priority over balances. Example: a
            // non-self-pay encounter with a claimed charge, no COB indicators and all amounts zero
            // falls through to PaidOut; the same case with a remaining balance gives BilledOut.
            bool recalcRequired = chargesClaimInformation.Any(cc => cc.ProcClaimCob1Ind || cc.ProcClaimCob2Ind || cc.ProcClaimCob3Ind);

            if (recalcRequired) return this.TranslateToEncounterStatusEnumRepresentationFrom('R');

            if (!hasBalance) return this.TranslateToEncounterStatusEnumRepresentationFrom('H');

            return this.TranslateToEncounterStatusEnumRepresentationFrom('B');
        }

        /// <summary>
        /// Maps the stored character codes to the enum. There is no case for 'I', so 'I' and any
        /// other unlisted character give Unknown.
        /// </summary>
        private PatientEncounterData.EncounterStatusEnum TranslateToEncounterStatusEnumRepresentationFrom(char encounterStatus)
        {
            switch (encounterStatus)
            {
                case 'B':
                    return PatientEncounterData.EncounterStatusEnum.BilledOut;
                case 'R':
                    return PatientEncounterData.EncounterStatusEnum.RecalcRequired;
                case 'U':
                    return PatientEncounterData.EncounterStatusEnum.Unbilled;
                case 'H':
                    return PatientEncounterData.EncounterStatusEnum.PaidOut;
            }

            return PatientEncounterData.EncounterStatusEnum.Unknown;
        }

        /// <summary>
        /// Reverse of the mapping above, with an added 'I' for Intermediate. Null marks a status
        /// that has no stored code, and the caller relies on that to skip the update.
        /// </summary>
        private char? TranslateToEncounterStatusCharRepresentationFrom(PatientEncounterData.EncounterStatusEnum encounterStatus)
        {
            switch (encounterStatus)
            {
                case PatientEncounterData.EncounterStatusEnum.BilledOut:
                    return 'B';
                case PatientEncounterData.EncounterStatusEnum.Intermediate:
                    return 'I';
                case PatientEncounterData.EncounterStatusEnum.RecalcRequired:
                    return 'R';
                case PatientEncounterData.EncounterStatusEnum.Unbilled:
                    return 'U';
                case PatientEncounterData.EncounterStatusEnum.PaidOut:
                    return 'H';
            }

            return null;
        }

        public bool DoesEncounterHaveDiscounts(Guid encounterId)
        {
            return this.TransactionDataAccess.IsDiscountAppliedToEncounter(encounterId);
        }

        /// <summary>
        /// Method to Determine whether or not the Line Item Authorization Reference Number field should be required
        /// Case:21076
        /// </summary>
        public bool DoesEncPayerHaveLineItemAuthRef(string strpayer)
        {
            return this.EncounterPayerDataAccess.GetPayerLineItemAuthRef(strpayer);
        }

        /// <summary>
        /// A null, empty or whitespace practice id throws before any data access runs.
        /// </summary>
        public bool DoPendingTaskApprovalsExist(Guid encounterId, string practiceId)
        {
            if (string.IsNullOrWhiteSpace(practiceId))
            {
                throw new ArgumentNullException("Practice Id is empty and should not be in DoPendingApprovalsExist");
            }

            // Transaction tasks are checked first; when one is awaiting approval, the
            // encounter-level query is not run.
            if (TransactionDataAccess.DoTransactionTasksAwaitingApprovalExist(encounterId, practiceId))
            {
                return true;
            }
            if (PatientEncounterDataAccess.DoEncounterTasksAwaitingApprovalExist(encounterId, practiceId))
            {
                return true;
            }

            return false;
        }

        public bool IsWipConversionInProgress(Guid encounterID)
        {
            var convInProgress = false;
            // A missing encounter is reported as not converting rather than as an error.
            var encounter = PatientEncounterDataAccess.Get(encounterID);
            if (encounter != null)
            {
                convInProgress = encounter.ConvertInProgressInd;
            }
            return convInProgress;
        }

        /// <summary>
        /// In case of multiple payers, this returns the first payer itself as the encounter payer.
        /// Created as part of defect 22154
        /// </summary>
        public Guid GetEncounterPayerIdBy(Guid encounterId)
        {
            var payerList = EncounterPayerDataAccess.GetByEncounterId(encounterId);
            // An empty payer list gives Guid.Empty. Otherwise the first payer in the order
            // returned by the data access is used.
            return payerList.Any() ? payerList.FirstOrDefault().PayerId : Guid.Empty;
        }
        #endregion

        /// <summary>
        /// Builds a new encounter from the source, mostly field for field, but with the caller's
        /// status, dates and copy-forward flag. An audit entry is appended to audits, and the new
        /// id is returned whatever the outcome.
        /// </summary>
        public Guid CopyForwardEncounterForRental(PatientEncounterData encounter, List<FinancialTransactionResult> audits, bool copyForward, DateTime? newFromDate, DateTime? newToDate, DateTime? nextBillDate, string encounterStatus)
        {
            // PiPrevEncIdForRental stores the source encounter's id as text, which links the new
            // rental encounter back to the one it was copied from.
            AddPatientEncounterData newEncounter = new AddPatientEncounterData
            {
                EnterpriseId = encounter.EnterpriseId,
                PracticeId = encounter.PracticeId,
                PersonId = encounter.PersonId,
                EncTimestamp = encounter.EncounterTimestamp,
                CreatedBy = encounter.CreatedBy,
                CreateTimestampTZ = encounter.CreateTimestampTimeZone,
                SiteId = encounter.SiteId,
                ClinicalInd = encounter.ClinicalIndicator,
                BillableInd = encounter.BillableIndicator,
                OpticalInd = encounter.OpticalIndicator,
                RenderingProviderId = encounter.RenderingProviderId,
                LocationId = encounter.LocationId,
                CaseId = encounter.CaseId,
                LockedBy = encounter.LockedBy,
                LockInd = encounter.LockedIndicator,
                ParentEncId = encounter.ParentEncounterId,
                BillableTimestamp = encounter.BillableTimestamp,
                BillableTimestampTz = encounter.BillableTimestampTimeZone,
                EncStatus = encounterStatus,
                Remarks = encounter.Remarks,
                GuarId = encounter.GuarId,
                GuarType = encounter.GuarType,
                Cob1InsuredPersonId = encounter.Cob1InsuredPersonId,
                Cob1PayerId = encounter.Cob1PayerId,
                OnsetDate = encounter.OnsetDate,
                OnsetTime = encounter.OnsetTime,
                PrintStmtInd = encounter.PrintStatementIndicator,
                BpSystolic = encounter.BpSystolic,
                BpDiastolic = encounter.BpDiastolic,
                Pulse = encounter.Pulse,
                SimEmrPromptInd = encounter.SimEmrPromptIndicator,
                Cob1PersonPayerId = encounter.Cob1PersonPayerId,
                FacilityLocationId = encounter.FacilityLocationId,
                SourceProductId = encounter.SourceProductId,
                GroupEncId = encounter.GroupEncounterId,
                GroupId = encounter.GroupId,
                FromDate = newFromDate,
                ToDate = newToDate,
                NextBillDate = nextBillDate,
                CopyForwardEquipRental = copyForward,
                RentalId = encounter.RentalId,
                PiPrevEncIdForRental = encounter.EncounterId.ToString(),
                TypeOfBill = encounter.TypeOfBill,
                 AccidentCode = encounter.AccidentCode
            };
            
            AddPatientEncounterResultData addEncounterResult = this.PatientEncounterDataAccess.AddPatientEncounter(newEncounter);
            // A ResultCode of exactly 1 sets this flag. The status then stays "S" with the success
            // message, and the audit entry records Failure as false. Any other code, including
            // null, gives status "F", a message that includes ResultMessage, and Failure as true.
            bool failure = addEncounterResult.ResultCode != null && addEncounterResult.ResultCode == 1;
            string status = "S";

            string statusMessage = string.Empty;
            if (failure)
            {
                statusMessage = string.Format("New encounter created successfully.");
            }
            else
            {
                statusMessage = string.Format("Encounter failed to create. The error message received was: {0}", addEncounterResult.ResultMessage);
                status = "F";
            }
            // The flag is negated here, so the Failure value in the audit entry is the opposite of
            // the local flag.
            AddRecalcResultToList(audits, encounter, status, !failure, statusMessage);
            return addEncounterResult.EncId;
        }

        public bool ValidateEncounterForCopyForward(Guid encounterId, Guid personId, string practiceId)
        {
            bool validated = false;
            // An empty person id returns false without querying rental units.
            if (personId.IsNullOrEmpty())
            {
                return validated;
            }

            // Validation passes only when at least one rental unit is left. Zero or a negative
            // count gives false.
            int rentalUnitsLeft = PatientEncounterDataAccess.EncounterRentalUnitsLeftCount(encounterId, personId, practiceId);
            if (rentalUnitsLeft > 0)
            {
                validated = true;
            }

            return validated;
        }

        public void UpdateRecalcFailIndicator(Guid encounterId, bool recalcFailInd)
        {
            PatientEncounterDataAccess.UpdateRecalcFailIndicator(encounterId, recalcFailInd);
        }

        /// <summary>
        /// Appends to the caller's list rather than returning a new entry, so the list must not be
        /// null.
        /// </summary>
        private void AddRecalcResultToList(List<FinancialTransactionResult> audit, PatientEncounterData encounter, string status, bool failure, string statusMessage)
        {
            // When the encounter and its id are present, the entry is tied to the encounter with
            // source type "V", its number and its practice. Otherwise only the message, status and
            // failure flag are recorded.
            if (encounter != null && !encounter.EncounterId.IsNullOrEmpty())
            {
                audit.Add(new FinancialTransactionResult()
                {
                    StatusMessage = statusMessage,
                    SourceId = encounter.EncounterId,
                    SourceNumber = encounter.EncounterNumber,
                    SourceType = "V",
                    Status = status,
                    Failure = failure,
                    PracticeId = encounter.PracticeId
                });
            }
            else
            {
                audit.Add(new FinancialTransactionResult()
                {
                    StatusMessage = statusMessage,
                    Status = status,
                    Failure = failure,
                }); 
            }
        }
    }
}
