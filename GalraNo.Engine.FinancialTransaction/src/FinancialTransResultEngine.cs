/*
 * Turns pricing audit messages into financial transaction result rows and saves them through a
 * data access object. The LogInformation overloads build "TR" (trace) and "DBG" (debug)
 * FinancialTransactionResult entries, either from a ResultAudit or from a service item's Audit
 * entries. The private AddFinancialTransactionResults maps these entries to
 * FinancialTransactionResultData and passes them to the public overload. That overload stamps
 * session, sequence number and timestamp, drops rows whose logging level is off in SysInfoData,
 * checks the required fields, and adds each passing row. After writing, encounter ("V") entries
 * with status "S" or "F" set the recalculation fail indicator through EncounterEngine.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Text;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public class FinancialTransResultEngine : IFinancialTransResultEngine
    {
        /// <summary>
        /// When set, both lazy data access properties build their objects with this client.
        /// AddFinancialTransactionResults then also writes every row in one synchronous call
        /// instead of splitting off DBG/TR rows.
        /// </summary>
        private DatabaseClient _databaseClient;
        private IFinancialTransactionResultDataAccess _financialTransactionResultDataAccess;
        private ISysInfoDataAccess _sysInfoDataAccess;
        /// <summary>
        /// Collects every entry CreateAuditResults builds over this engine's lifetime and is
        /// exposed as AuditResults; nothing in this class clears it.
        /// </summary>
        private IList<FinancialTransactionResult> _finTranResultList;
        /// <summary>
        /// Returns the injected SysInfoDataAccess if there is one; otherwise creates one on first
        /// use and caches it, passing the DatabaseClient when one is set.
        /// </summary>
        private ISysInfoDataAccess SysInfoDa => _databaseClient == null ? _sysInfoDataAccess ?? (_sysInfoDataAccess = new SysInfoDataAccess()) : _sysInfoDataAccess ?? (_sysInfoDataAccess = new SysInfoDataAccess(_databaseClient));
        /// <summary>
        /// Same lazy pattern as SysInfoDa: an injected instance wins, otherwise one instance is
        /// created on first use, with or without the DatabaseClient.
        /// </summary>
        private IFinancialTransactionResultDataAccess FinancialTransactionResultDa => _databaseClient == null ? _financialTransactionResultDataAccess ?? (_financialTransactionResultDataAccess = new FinancialTransactionResultDataAccess()) : _financialTransactionResultDataAccess ?? (_financialTransactionResultDataAccess = new FinancialTransactionResultDataAccess(_databaseClient));

        /// <summary>
        /// Constructor
        /// </summary>
        public FinancialTransResultEngine()
        {
            Init();
        }

        /// <summary>
        /// Takes the client and data access objects from the environment; any of them left null in
        /// parms is later created by the lazy properties.
        /// </summary>
        public FinancialTransResultEngine(DataAccessEnvironment parms)
        {
            Init(parms);
        }

        /// <summary>
        /// With parms null the three fields stay null, so the lazy properties create default data
        /// access objects without a client. The result list is created on every path.
        /// </summary>
        private void Init(DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _financialTransactionResultDataAccess = parms.FinancialTransactionResultDataAccess;
                _sysInfoDataAccess = parms.SysInfoDataAccess;
            }

            _finTranResultList = new List<FinancialTransactionResult>();
        }

        /// <summary>
        /// Will retrieve the list of Audit Results.
        /// </summary>
        public IList<FinancialTransactionResult> AuditResults => _finTranResultList;

        /// <summary>
        /// Validates the required information against a financial transaction result.
        /// </summary>
        /// <param name="financialTransactionResult">The contract for the result</param>
        /// <param name="rowIndex">The row index to set for the financial transaction result</param>
        /// <returns>A message indicating if the financial transaction result failed validation</returns>
        private string ValidateFinancialTransactionResult(FinancialTransactionResultData financialTransactionResult, short rowIndex)
        {
            // Returns an empty string when the row is valid, or one message naming every missing
            // field. For example, row 3 with Code and SourceType set, PracticeId "  " and an empty
            // SourceId gives "Row 3 in the Financial Transaction Result cannot be inserted. It
            // does not have PracticeId,SourceId information."
            var buildMessage = new System.Text.StringBuilder();
            var dataIsMissing = false;

            // Required fields to be present when logging an audit record:
            // Code
            // PracticeId
            // SourceId
            // SourceType
            if (string.IsNullOrEmpty(financialTransactionResult.Code) ||
                string.IsNullOrWhiteSpace(financialTransactionResult.PracticeId) ||
                Utilities.IsNullOrEmpty(financialTransactionResult.SourceId) ||
                string.IsNullOrEmpty(financialTransactionResult.SourceType))
            {
                // rowIndex is the 1-based position the caller assigns after filtering, so it
                // matches the row's SequenceNumber.
                buildMessage.Append($"Row {rowIndex} in the Financial Transaction Result cannot be inserted. It does not have ");

                if (string.IsNullOrEmpty(financialTransactionResult.Code))
                {
                    buildMessage.Append("Code");
                    dataIsMissing = true;
                }

                if (string.IsNullOrWhiteSpace(financialTransactionResult.PracticeId))
                {
                    // dataIsMissing decides whether a comma separator is needed, so names appear
                    // as "Code,PracticeId" with no leading comma.
                    if (dataIsMissing)
                        buildMessage.Append(",PracticeId");
                    else
                    {
                        buildMessage.Append("PracticeId");
                        dataIsMissing = true;
                    }
                }

                if (Utilities.IsNullOrEmpty(financialTransactionResult.SourceId))
                {
                    if (dataIsMissing)
                        buildMessage.Append(",SourceId");
                    else
                    {
                        buildMessage.Append("SourceId");
                        dataIsMissing = true;
                    }
                }

                if (string.IsNullOrEmpty(financialTransactionResult.SourceType))
                {
                    if (dataIsMissing)
                        buildMessage.Append(",SourceType");
                    else
                    {
                        // SourceType is the last check, so the flag no longer matters and is left
                        // unchanged.
                        buildMessage.Append("SourceType");
                    }
                }

                buildMessage.Append(" information.");
            }

            // When no field is missing the builder stays empty and this returns "", which
            // ExecuteAddFinancialTransactionResults takes as the signal to insert the row.
            return buildMessage.ToString().Trim();
        }

        /// <summary>
        /// Removes this source's rows in the given category whose session differs from sessionId.
        /// Note that the data access call takes category before sourceId. Any exception is caught
        /// here, so the caller gets no sign of whether the delete ran.
        /// </summary>
        public void DeleteForCategoryExceptSession(Guid sessionId, Guid sourceId, string category)
        {
            try
            {
                FinancialTransactionResultDa.DeleteForSourceWhereNotSessionId(sessionId, category, sourceId);
            }
            catch (Exception)
            {
                
            }
        }

        /// <summary>
        /// Returns false if anything in the synchronous path throws, true otherwise. A dateOverride
        /// of DateTime.MinValue means "use the current time".
        /// </summary>
        public bool AddFinancialTransactionResults(IEnumerable<FinancialTransactionResultData> financialTransactionResults, DateTime dateOverride)
        {
            try
            {
                // Without a DatabaseClient the rows are split: ordinary rows are written now, and
                // DBG/TR rows are written on a separate asynchronous call.
                if (_databaseClient == null)
                {
                    // Logging levels are read once and passed to both writes, so both batches
                    // filter against the same settings.
                    var sysInfoData = SysInfoDa.GetLoggingLevels();

                    var currentTime = DateTime.Now;
                    if (dateOverride != DateTime.MinValue)
                    {
                        currentTime = dateOverride;
                    }

                    // One session id for the whole call, assigned before the split so the
                    // synchronous and asynchronous batches share it. This relies on
                    // financialTransactionResults giving back the same objects on each
                    // enumeration, as a List does.
                    Guid sessionId = Guid.NewGuid();

                    foreach (var ftr in financialTransactionResults)
                    {
                        if (Utilities.IsNullOrEmpty(ftr.SessionId))
                        {
                            ftr.SessionId = sessionId;
                        }
                    }

                    // Everything whose Code is neither "DBG" nor "TR" is written synchronously on
                    // this thread.
                    var normalList = financialTransactionResults.Where(x=>x.Code!="DBG" && x.Code!="TR");
                    ExecuteAddFinancialTransactionResults(sysInfoData, FinancialTransactionResultDa, normalList, currentTime);

                    // This query is enumerated again by Count() and by the asynchronous call; it
                    // reads the same source sequence as normalList.
                    var debugAndTrList = financialTransactionResults.Where(x => x.Code == "DBG" || x.Code == "TR");
                    if (debugAndTrList.Count() > 0)
                    {
                        var exProc = new WriteLogDataDelegate(ExecuteAddFinancialTransactionResults);
                        // The delegate runs on another thread with no callback, and its completion
                        // is not awaited. Failures there do not reach the catch below or change
                        // the returned value.
                        exProc.BeginInvoke(sysInfoData, FinancialTransactionResultDa, debugAndTrList, currentTime, null, null);
                    }
                }
                else
                {
                    // With a client, all rows go in one synchronous call. dateOverride is passed
                    // through unchanged because ExecuteAddFinancialTransactionResults applies its
                    // own DateTime.MinValue check.
                    var sysInfoData = SysInfoDa.GetLoggingLevels();
                    ExecuteAddFinancialTransactionResults(sysInfoData, FinancialTransactionResultDa, financialTransactionResults, dateOverride);
                }

            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Signature mirrors ExecuteAddFinancialTransactionResults so it can be started through
        /// BeginInvoke.
        /// </summary>
        private delegate void WriteLogDataDelegate(SysInfoData sysInfoData, IFinancialTransactionResultDataAccess finTransResultDataAccess, IEnumerable<FinancialTransactionResultData> financialTransactionResults, DateTime dateOverride);
        /// <summary>
        /// Copies the sequence into a list so RemoveAll can filter without touching the caller's
        /// collection. The elements are the same objects, so the SequenceNumber, CreateTimestamp
        /// and SessionId set here are visible to the caller.
        /// </summary>
        private void ExecuteAddFinancialTransactionResults(SysInfoData sysInfoData, IFinancialTransactionResultDataAccess finTransResultDataAccess, IEnumerable<FinancialTransactionResultData> financialTransactionResults, DateTime dateOverride)
        {
            var auditResults = financialTransactionResults.ToList();
            var validAuditResults = new List<FinancialTransactionResultData>();
            short rowIndex = 0;

            var currentTime = DateTime.Now;
            if (dateOverride != DateTime.MinValue)
            {
                currentTime = dateOverride;
            }

            // Debug rows are dropped here, before numbering, when debug logging is off in
            // SysInfoData; trace rows follow the same rule below.
            if (!IsDebugLoggingEnabled(sysInfoData))
            {
                auditResults.RemoveAll((x) => { return x.Code == "DBG"; });
            }
            if (!IsTraceLoggingEnabled(sysInfoData))
            {
                auditResults.RemoveAll((x) => { return x.Code == "TR"; });
            }

            // Fallback session for rows that still have none; a new one is generated on every
            // call.
            var sessionId = Guid.NewGuid();

            foreach (var auditResult in auditResults)
            {
                // Incremented before use, so the first row gets sequence number 1. Numbers run
                // over all rows kept after filtering, including rows that later fail validation.
                rowIndex++;

                auditResult.SequenceNumber = rowIndex;
                auditResult.CreateTimestamp = currentTime;

                if (Utilities.IsNullOrEmpty(auditResult.SessionId))
                {
                    auditResult.SessionId = sessionId;
                }

                // Cut off the message at 999 characters so it fits in the database
                if (!string.IsNullOrEmpty(auditResult.MessageResult) && auditResult.MessageResult.Length > 1000)
                {
                    auditResult.MessageResult = auditResult.MessageResult.Substring(0, 999);
                }

                // Rows with missing fields are skipped without error, and the validation message
                // is not returned to the caller.
                var message = ValidateFinancialTransactionResult(auditResult, rowIndex);
                if (string.IsNullOrEmpty(message))
                {
                    finTransResultDataAccess.Add(auditResult);
                    validAuditResults.Add(auditResult);
                }
            }
        }

        /// <summary>
        /// Reads the TraceLogging flag; false means "TR" rows are removed before saving.
        /// </summary>
        private static bool IsTraceLoggingEnabled(SysInfoData sysInfoData)
        {
            if (sysInfoData.TraceLogging) return true;

            return false;
        }

        /// <summary>
        /// Reads the DebugLogging flag; false means "DBG" rows are removed before saving.
        /// </summary>
        private static bool IsDebugLoggingEnabled(SysInfoData sysInfoData)
        {
            if (sysInfoData.DebugLogging) return true;

            return false;
        }

        public FinancialTransactionResultData GetMostRecentSession(Guid sourceId, string messageCategory)
        {
            // Passes straight through to the data access layer for the latest session stored for
            // this source and category.
            return FinancialTransactionResultDa.GetLatestSessionForCategory(sourceId, messageCategory);
        }

        public void LogInformation(Guid sourceId, string sourceType, ServiceItemData simParms)
        {
            // Uses an empty ResultAudit, so only the service item's ServiceItemId and PracticeId
            // feed the entries.
            LogInformation(sourceId, sourceType, simParms, new ResultAudit());
        }

        public void LogInformation(Guid sourceId, string sourceType, ServiceItemData simParms, ResultAudit resultAudit)
        {
            try
            {
                // "No SIM" stands in as the service item label when there is no service item.
                string simid = simParms != null ? simParms.ServiceItemId : "No SIM";
                // Always produces exactly two entries, one "TR" and one "DBG", with category
                // "PRICING", source number 0 and user 0.
                var auditsToLog = ConvertParmsAuditToFinancialTransactionResults(resultAudit, simParms.PracticeId, sourceId, 0, "PRICING", sourceType, 0, simid);
                // Goes through the private overload, which uses the current time and leaves
                // session assignment to the public overload.
                AddFinancialTransactionResults(auditsToLog);
            }
            catch (Exception)
            {
            }

        }

        public void LogInformation(Guid sourceId, ServiceItemData.SourceTypeEnum sourceType, ServiceItemData simParms)
        {
            LogInformation(sourceId, sourceType, simParms, new ResultAudit());
        }

        /// <summary>
        /// Maps Encounter to source type "V" and Invoice to "I". Any other type throws, and the
        /// catch below absorbs it, so nothing is logged.
        /// </summary>
        public void LogInformation(Guid sourceId, ServiceItemData.SourceTypeEnum sourceType, ServiceItemData simParms, Contract.FinancialTransaction.ResultAudit resultAudit)
        {
            try
            {
                if (sourceType == ServiceItemData.SourceTypeEnum.Encounter)
                {
                    LogPricingInformation(sourceId, "V", simParms, resultAudit);
                }
                else if (sourceType == ServiceItemData.SourceTypeEnum.Invoice)
                {
                    LogPricingInformation(sourceId, "I", simParms, resultAudit);
                }
                else
                {
                    throw new Exception("Source is not an encounter or invoice in Financial Transaction Manager LogPricingInformation");
                }
            }
            catch
            {
                
            }
        }

        /// <summary>
        /// Merges the service item's own Audit entries into resultAudit and then builds TR/DBG
        /// entries from it. The entries take PracticeId, SourceId and ServiceItemId from simParms.
        /// </summary>
        private void LogPricingInformation(Guid sourceId, string sourceType, ServiceItemData simParms, Contract.FinancialTransaction.ResultAudit resultAudit)
        {
            try
            {
                // With no audit entries, resultAudit is used as passed in.
                if (simParms.Audit.entries.Count > 0)
                {
                    var resultAudits = ConvertParmsAuditToResultAudit(simParms.Audit, simParms.ServiceItemId);
                    // The service item's combined trace text is added to resultAudit as a single
                    // TRACE message, and the debug text as a single DEBUG message.
                    if (!string.IsNullOrEmpty(resultAudits.TraceMessageResult))
                        resultAudit.AddMessage(Contract.FinancialTransaction.ResultAudit.MsgType.TRACE, resultAudits.TraceMessageResult.ToString());
                    if (!string.IsNullOrEmpty(resultAudits.DebugMessageResult))
                        resultAudit.AddMessage(Contract.FinancialTransaction.ResultAudit.MsgType.DEBUG, resultAudits.DebugMessageResult.ToString());
                }
                var auditsToLog = CreateAuditResults(resultAudit, simParms.PracticeId, simParms.SourceId, simParms.ServiceItemId);
                // CreateAuditResults always sets "V"; this replaces it with the type chosen by the
                // caller ("V" or "I").
                foreach (var auditToLog in auditsToLog)
                {
                    auditToLog.SourceType = sourceType;
                }
                AddFinancialTransactionResults(auditsToLog);

            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Method to create Audit Results
        /// </summary>
        /// <param name="resultAudit">Audits for a service item</param>
        /// <param name="practiceId">The practice id</param>
        /// <param name="sourceId">The source id</param>
        /// <param name="SimLibId">The Simulator used in pricing operations </param>
        /// <returns>Collection of Audit Results</returns>
        private IEnumerable<FinancialTransactionResult> CreateAuditResults(Contract.FinancialTransaction.ResultAudit resultAudit,
                                                                           string practiceId,
                                                                           Guid sourceId,
                                                                           string SimLibId)
        {
            // Builds at most two entries: a "TR" entry if there is trace text and a "DBG" entry if
            // there is debug text, each also kept in AuditResults. With neither text the list is
            // empty.
            var createdResults = new List<FinancialTransactionResult>();
            var auditResult = new FinancialTransactionResult();
            if (!(string.IsNullOrEmpty(resultAudit.TraceMessageResult)))
            {
                auditResult.Code = "TR";
                auditResult.PracticeId = practiceId;
                auditResult.SourceId = sourceId;
                auditResult.StatusMessage = resultAudit.TraceMessageResult;
                auditResult.Failure = resultAudit.Failure;
                auditResult.Category = "PRICING";
                auditResult.CreatedBy = 0;
                // SourceType defaults to "V" here; LogPricingInformation then sets the type it
                // was given on the returned entries.
                auditResult.SourceType = "V";
                auditResult.TransactionDetailId = Guid.Empty;
                auditResult.ChargeId = new Guid();
                auditResult.SimLibId = SimLibId;
                _finTranResultList.Add(auditResult);
                createdResults.Add(auditResult);
            }
            if (!(string.IsNullOrEmpty(resultAudit.DebugMessageResult)))
            {
                // A new instance is needed here; reusing the trace object would overwrite the
                // entry already added to both lists.
                auditResult = new FinancialTransactionResult();
                auditResult.Code = "DBG";
                auditResult.PracticeId = practiceId;
                auditResult.SourceId = sourceId;
                auditResult.StatusMessage = resultAudit.DebugMessageResult;
                auditResult.Failure = resultAudit.Failure;
                auditResult.Category = "PRICING";
                auditResult.CreatedBy = 0;
                auditResult.SourceType = "V";
                auditResult.TransactionDetailId = Guid.Empty;
                auditResult.ChargeId = new Guid();
                auditResult.SimLibId = SimLibId;
                _finTranResultList.Add(auditResult);
                createdResults.Add(auditResult);
            }
            return createdResults;
        }

        /// <summary>
        /// Every parameter of every audit entry becomes its own message through ToString. All TRACE
        /// entries are added before any DEBUG entries, whatever their original order. For example,
        /// a trace entry with parameters [[a, b], [c]] adds TRACE messages a, b, c in that order.
        /// </summary>
        private ResultAudit ConvertParmsAuditToResultAudit(Audit audits, string serviceItemId)
        {
            var finalResult = new ResultAudit();
            // Analize Trace messages
            var tracesInfo = audits.entries.Where(x => x.AuditType == Audit.TYPE.TRACE);
            foreach (var traceInfo in tracesInfo)
            {
                // Each element of AuditParameters must be a List<object>; any other type makes the
                // foreach cast throw, and the caller's catch absorbs that.
                foreach (List<object> content in traceInfo.AuditParameters.ToArray())
                {
                    foreach (var param in content)
                    {
                        finalResult.AddMessage(ResultAudit.MsgType.TRACE, param.ToString());
                    }

                }
            }
            // Analize Debug messages
            var debugsInfo = audits.entries.Where(x => x.AuditType == Audit.TYPE.DEBUG);
            foreach (var debugsInfo1 in debugsInfo)
            {
                foreach (List<object> content in debugsInfo1.AuditParameters.ToArray())
                {
                    foreach (var param in content)
                    {
                        finalResult.AddMessage(ResultAudit.MsgType.DEBUG, param.ToString());
                    }

                }
            }
            return finalResult;
        }

        /// <summary>
        /// Always returns two entries, "TR" then "DBG", each with Failure false. Each StatusMessage
        /// is the service item id, a space, then the '|'-separated parts of the text joined by
        /// commas.
        /// </summary>
        private IEnumerable<FinancialTransactionResult> ConvertParmsAuditToFinancialTransactionResults(
            ResultAudit audits, string practiceId, Guid sourceId, int sourceNumber, string category, string sourceType, int userId, string serviceItemId, Guid? chargeId = null)
        {
            List<FinancialTransactionResult> listReport = new List<FinancialTransactionResult>();

            // Example: serviceItemId "S1" and trace text "a|b" give "S1 a,b". An empty text splits
            // into one empty part and gives "S1 ".
            string[] statusMessages = audits.TraceMessageResult.Split('|');

            StringBuilder messages = new StringBuilder(serviceItemId + " ");
            foreach (var content in statusMessages)
            {
                messages.Append(content.ToString()).Append(",");
            }
            // Split always yields at least one part, so the builder always ends with a comma, and
            // this removes it.
            messages = messages.Remove(messages.Length - 1, 1);

            listReport.Add(new FinancialTransactionResult { 
                Code = "TR", 
                Failure = false, 
                SourceNumber = sourceNumber, 
                PracticeId = practiceId, 
                SourceId = sourceId, 
                SourceType = sourceType, 
                ChargeId = chargeId ?? Guid.Empty, 
                SimLibId = (serviceItemId == null) ? "No SIM" : serviceItemId,
                TransactionDetailId = Guid.Empty,
                StatusMessage = messages.ToString(),
                CreatedBy = userId,
                Category = category
            }
            );

            // The debug text goes through the same split-and-join as the trace text above,
            // starting from a fresh builder.
            statusMessages = audits.DebugMessageResult.Split('|');

            messages = new StringBuilder(serviceItemId + " ");
            foreach (var content in statusMessages)
            {
                messages.Append(content.ToString()).Append(",");
            }
            messages = messages.Remove(messages.Length - 1, 1);

            listReport.Add(new FinancialTransactionResult { 
                Code = "DBG", 
                Failure = false, 
                SourceNumber = sourceNumber, 
                PracticeId = practiceId, 
                SourceId = sourceId, 
                SourceType = sourceType, 
                ChargeId = chargeId ?? Guid.Empty,
                SimLibId = (serviceItemId == null) ? "No SIM" : serviceItemId,
                TransactionDetailId = Guid.Empty,
                StatusMessage = messages.ToString(),
                CreatedBy = userId,
                Category = category
            }
            );

            return listReport;
        }

        /// <summary>
        /// Uses DateTime.MinValue so the current time is stamped, and Guid.Empty as the session id
        /// for every row.
        /// </summary>
        private void AddFinancialTransactionResults(IEnumerable<FinancialTransactionResult> reportEntries)
        {
            AddFinancialTransactionResults(reportEntries, DateTime.MinValue, Guid.Empty);
        }

        /// <summary>
        /// Converts each entry into a data row with a new FtresultId. ChargeId and TransDetailId
        /// become null when Utilities.IsNullOrEmpty reports them empty.
        /// </summary>
        private void AddFinancialTransactionResults(IEnumerable<FinancialTransactionResult> reportEntries, DateTime reportEntriesDateTimeKey, Guid sessionIdOverride)
        {
            List<FinancialTransactionResultData> list = new List<FinancialTransactionResultData>();

            foreach (var entry in reportEntries)
            {
                Guid? chargeId = null;
                Guid? transactionDetailId = null;

                if (!Utilities.IsNullOrEmpty(entry.ChargeId))
                {
                    chargeId = entry.ChargeId;
                }
                if (!Utilities.IsNullOrEmpty(entry.TransactionDetailId))
                {
                    transactionDetailId = entry.TransactionDetailId;
                }


                list.Add(new FinancialTransactionResultData()
                {
                    FtresultId = Guid.NewGuid(),
                    Code = entry.Code,
                    MessageResult = entry.StatusMessage,
                    PracticeId = entry.PracticeId,
                    SourceId = entry.SourceId,
                    SourceType = entry.SourceType,
                    ChargeId = chargeId,
                    SimLibId = entry.SimLibId,
                    TransDetailId = transactionDetailId,
                    SessionId = sessionIdOverride,
					Category = entry.Category
                });
            }

            // Rows are saved before the encounter indicators below are updated.
            AddFinancialTransactionResults(list, reportEntriesDateTimeKey);

            // Only encounter ("V") entries with Status "S" or "F" affect the recalculation fail
            // indicator; invoice entries are ignored.
            var failResults = reportEntries.Where(x => x.Status == "F" && x.SourceType == "V");
            var successResults = reportEntries.Where(x => x.Status == "S" && x.SourceType == "V");

            // Keeps one entry per SourceId, so each encounter is updated at most once per status
            // for this batch.
            var successDistinctList = successResults.GroupBy(i => i.SourceId, (key, group) => group.First());
            var failDistinctList = failResults.GroupBy(i => i.SourceId, (key, group) => group.First());

            // A failure wins over a success for the same encounter. For example, if source A has
            // both "S" and "F" entries and source B has only "S", A is set to true below and B is
            // set to false here.
            foreach (var successResult in successDistinctList)
            {
                if (!failDistinctList.Any(x => x.SourceId == successResult.SourceId))
                {
                    // A new EncounterEngine is created for each encounter updated.
                    var engine = new EncounterEngine(null);
                    engine.UpdateRecalcFailIndicator(successResult.SourceId, false);
                }
            }

            // Every encounter with at least one failed entry is flagged for recalculation failure.
            foreach (var f in failDistinctList)
            {
                var engine = new EncounterEngine(null);
                engine.UpdateRecalcFailIndicator(f.SourceId, true);
            }
        }
    }
}
