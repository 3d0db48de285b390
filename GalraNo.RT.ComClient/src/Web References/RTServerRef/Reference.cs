// Web-service proxy of the real-time transaction server (RTSInbox.asmx), in the form a web reference
// generates: SOAP 1.1, document/literal, one method per web method that the Outbox calls. The server
// itself is outside; its address comes from the rts_info table or, when that is empty, from the
// setting GalraNo_RT_ComClient_RTServerRef_RTSInbox.
namespace GalraNo.RT.ComClient.RTServerRef
{
	using System;
	using System.ComponentModel;
	using System.Web.Services;
	using System.Web.Services.Protocols;

	[System.Diagnostics.DebuggerStepThrough()]
	[DesignerCategory("code")]
	[WebServiceBinding(Name = "RTSInboxSoap", Namespace = "http://rts.vendor.example/RTService")]
	public partial class RTSInbox : SoapHttpClientProtocol
	{
		public RTSInbox(string url)
		{
			if (string.IsNullOrEmpty(url))
			{
				url = GalraNo.RT.ComClient.Properties.Settings.Default.GalraNo_RT_ComClient_RTServerRef_RTSInbox;
			}
			this.Url = url;
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/SimpleTest", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string SimpleTest()
		{
			object[] results = this.Invoke("SimpleTest", new object[] {});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/SubmitRequest", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string SubmitRequest(string sDatabaseId, string encodedTransaction)
		{
			object[] results = this.Invoke("SubmitRequest", new object[] {sDatabaseId, encodedTransaction});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/SubmitRequestNew", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string SubmitRequestNew(string sDatabaseId, string encodedTransaction)
		{
			object[] results = this.Invoke("SubmitRequestNew", new object[] {sDatabaseId, encodedTransaction});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrieveBatchResponse", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrieveBatchResponse(string databaseID, string batchID, int retrieveOption)
		{
			object[] results = this.Invoke("RetrieveBatchResponse", new object[] {databaseID, batchID, retrieveOption});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrieveBatchResponseNew", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrieveBatchResponseNew(string databaseID, string batchID, int retrieveOption)
		{
			object[] results = this.Invoke("RetrieveBatchResponseNew", new object[] {databaseID, batchID, retrieveOption});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RequestPreviousTransaction", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RequestPreviousTransaction(string databaseId, string transactionIdentifier)
		{
			object[] results = this.Invoke("RequestPreviousTransaction", new object[] {databaseId, transactionIdentifier});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RequestPreviousTransactionNew", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RequestPreviousTransactionNew(string databaseId, string transactionIdentifier)
		{
			object[] results = this.Invoke("RequestPreviousTransactionNew", new object[] {databaseId, transactionIdentifier});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetBatchStatus", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public int GetBatchStatus(string DatabaseId, string BatchId)
		{
			object[] results = this.Invoke("GetBatchStatus", new object[] {DatabaseId, BatchId});
			return ((int)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/SetClientReceivedResponseStatus", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool SetClientReceivedResponseStatus(string DatabaseId, string BatchId)
		{
			object[] results = this.Invoke("SetClientReceivedResponseStatus", new object[] {DatabaseId, BatchId});
			return ((bool)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/IsTransactionSupported", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool IsTransactionSupported(string sDatabaseId, string sPayerIdentificationCode)
		{
			object[] results = this.Invoke("IsTransactionSupported", new object[] {sDatabaseId, sPayerIdentificationCode});
			return ((bool)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrieveDataRulesWithX12Version", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrieveDataRulesWithX12Version(string sDatabaseId, int transactionType, string sPayerIdentificationCode, bool batch)
		{
			object[] results = this.Invoke("RetrieveDataRulesWithX12Version", new object[] {sDatabaseId, transactionType, sPayerIdentificationCode, batch});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrieveDataRulesWithX12VersionNew", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrieveDataRulesWithX12VersionNew(string sDatabaseId, int transactionType, string sPayerIdentificationCode, bool batch)
		{
			object[] results = this.Invoke("RetrieveDataRulesWithX12VersionNew", new object[] {sDatabaseId, transactionType, sPayerIdentificationCode, batch});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/LoadMaintenanceInfo", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string LoadMaintenanceInfo(string sDatabaseId)
		{
			object[] results = this.Invoke("LoadMaintenanceInfo", new object[] {sDatabaseId});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/UpdateRTMaintenanceInfo", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool UpdateRTMaintenanceInfo(string sDatabaseId, string encodedMaintenance)
		{
			object[] results = this.Invoke("UpdateRTMaintenanceInfo", new object[] {sDatabaseId, encodedMaintenance});
			return ((bool)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RegisterClientNPIs", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool RegisterClientNPIs(string sClientId, string encodedNPIs)
		{
			object[] results = this.Invoke("RegisterClientNPIs", new object[] {sClientId, encodedNPIs});
			return ((bool)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetListOfClearinghouses", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetListOfClearinghouses(string databaseID)
		{
			object[] results = this.Invoke("GetListOfClearinghouses", new object[] {databaseID});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/CreateNewDatabase", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateNewDatabase(string databaseDescription)
		{
			object[] results = this.Invoke("CreateNewDatabase", new object[] {databaseDescription});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetListOfDatabases", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetListOfDatabases()
		{
			object[] results = this.Invoke("GetListOfDatabases", new object[] {});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetDatabaseInfo", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetDatabaseInfo(string DatabaseId)
		{
			object[] results = this.Invoke("GetDatabaseInfo", new object[] {DatabaseId});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetListOfDivisions", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetListOfDivisions()
		{
			object[] results = this.Invoke("GetListOfDivisions", new object[] {});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrieveDetailReport", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrieveDetailReport(string databaseID, string batchID, string transactionGUID, int reportOption)
		{
			object[] results = this.Invoke("RetrieveDetailReport", new object[] {databaseID, batchID, transactionGUID, reportOption});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrieveReport", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrieveReport(string client_id_or_username, System.Guid client_id, string practice_id, string reportname, string parameters, string parametervalues)
		{
			object[] results = this.Invoke("RetrieveReport", new object[] {client_id_or_username, client_id, practice_id, reportname, parameters, parametervalues});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/ExecuteReport", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string ExecuteReport(string client_id_or_username, System.Guid client_id, string practice_id, string reportname, string parameters, string parametervalues)
		{
			object[] results = this.Invoke("ExecuteReport", new object[] {client_id_or_username, client_id, practice_id, reportname, parameters, parametervalues});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/ExecuteReconciliationReport", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string ExecuteReconciliationReport(System.Guid client_id, string practice_id, int month_MM, int year_yyyy)
		{
			object[] results = this.Invoke("ExecuteReconciliationReport", new object[] {client_id, practice_id, month_MM, year_yyyy});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrieveReconciliationReport", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrieveReconciliationReport(System.Guid client_id, string practice_id, int month_MM, int year_yyyy)
		{
			object[] results = this.Invoke("RetrieveReconciliationReport", new object[] {client_id, practice_id, month_MM, year_yyyy});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/CreateBasicTransactionQuantitiesReport", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateBasicTransactionQuantitiesReport(string StartDate, string EndDate)
		{
			object[] results = this.Invoke("CreateBasicTransactionQuantitiesReport", new object[] {StartDate, EndDate});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/CreateTransactionQuantitiesReportByPayer", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateTransactionQuantitiesReportByPayer(string StartDate, string EndDate)
		{
			object[] results = this.Invoke("CreateTransactionQuantitiesReportByPayer", new object[] {StartDate, EndDate});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/CreateBasicTransactionQuantitiesReportByAccount", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateBasicTransactionQuantitiesReportByAccount(string StartDate, string EndDate)
		{
			object[] results = this.Invoke("CreateBasicTransactionQuantitiesReportByAccount", new object[] {StartDate, EndDate});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/CreateTransactionDetailReport", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string CreateTransactionDetailReport(string StartDate, string EndDate, string BillingAccountId, int Format)
		{
			object[] results = this.Invoke("CreateTransactionDetailReport", new object[] {StartDate, EndDate, BillingAccountId, Format});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetListOfBillingAccounts", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetListOfBillingAccounts()
		{
			object[] results = this.Invoke("GetListOfBillingAccounts", new object[] {});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetTransactionSupportInfo", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetTransactionSupportInfo(string BillingAccountId, string PersonId)
		{
			object[] results = this.Invoke("GetTransactionSupportInfo", new object[] {BillingAccountId, PersonId});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/SetMaximumErrorsAllowedPerBatch", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool SetMaximumErrorsAllowedPerBatch(string databaseID, int maxErrors)
		{
			object[] results = this.Invoke("SetMaximumErrorsAllowedPerBatch", new object[] {databaseID, maxErrors});
			return ((bool)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/SetDetailLogging", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool SetDetailLogging(string databaseID, bool enableLogging)
		{
			object[] results = this.Invoke("SetDetailLogging", new object[] {databaseID, enableLogging});
			return ((bool)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetActivityLog", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetActivityLog(string databaseID, string startDate, string endDate)
		{
			object[] results = this.Invoke("GetActivityLog", new object[] {databaseID, startDate, endDate});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetErrorLog", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetErrorLog(string databaseID, string transactionGUID)
		{
			object[] results = this.Invoke("GetErrorLog", new object[] {databaseID, transactionGUID});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetBatchErrorLog", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetBatchErrorLog(string databaseID, string BatchId)
		{
			object[] results = this.Invoke("GetBatchErrorLog", new object[] {databaseID, BatchId});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetListOfPayers", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetListOfPayers()
		{
			object[] results = this.Invoke("GetListOfPayers", new object[] {});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/MigratePayerXref", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool MigratePayerXref(string databaseID, string xrefXML)
		{
			object[] results = this.Invoke("MigratePayerXref", new object[] {databaseID, xrefXML});
			return ((bool)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/RetrievePayerExceptions", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string RetrievePayerExceptions(string databaseID, string payerId)
		{
			object[] results = this.Invoke("RetrievePayerExceptions", new object[] {databaseID, payerId});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/GetMasId", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public string GetMasId(string billingAccountId)
		{
			object[] results = this.Invoke("GetMasId", new object[] {billingAccountId});
			return ((string)(results[0]));
		}

		[SoapDocumentMethod("http://rts.vendor.example/RTService/UpdateMasId", RequestNamespace = "http://rts.vendor.example/RTService", ResponseNamespace = "http://rts.vendor.example/RTService", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public bool UpdateMasId(string billingAccountId, string newMasId)
		{
			object[] results = this.Invoke("UpdateMasId", new object[] {billingAccountId, newMasId});
			return ((bool)(results[0]));
		}
	}
}
