/*
 * Fetches a patient's medication history and shows it on a PrescriptionHistory form. When LanteTo
 * is enabled, it also queues a history request for each eligible PBM. GetMedHistory is a polling
 * loop. It first asks LoadMedHistoryFromDB for stored response messages, which GetRXHistoryData2
 * turns into grid rows. On the first miss it validates the input, purges old rows and builds
 * requests, then keeps polling until data appears, the stop event fires or the timeout passes.
 * Results and errors reach the form only through Control.Invoke on its delegates, and the
 * stop/stopped event pair coordinates shutdown with the caller. Other helpers upload XML through
 * the web service, read eligibility responses and save pharmacy details looked up by NCPDP ID.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using System.Diagnostics;
using System.Threading;
using System.Xml.Serialization;
using System.Drawing;
using System.Reflection;

using GalraNo.Core;
using GalraNo.Erx;
using GalraNo.Data;

using GalraNo.EMR.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.BusinessLogic;

using GalraNo.Controls;
using GalraNo.Controls.Grids;
using GalraNo.Erx.Data;

using GalraNo.EMR.Dialogs.ERx.Forms.MedPoint2;

namespace GalraNo.EMR.Dialogs.ERx
{
	/// <summary>
	/// SureScriptsWorker
	/// </summary>
	public class SureScriptsWorker
	{

		#region "Defines..."

		#endregion "Defines..."


		#region "Attribute Declaration..."

		/// <summary>
		/// Baseline for the timeout check in GetMedHistory. It is set when the worker is created
		/// and set again once the first request has been queued.
		/// </summary>
		private DateTime m_dtWebServiceCalledAt = DateTime.Now;

		#endregion "Attribute Declaration..."


		#region "Class Attribute Declaration..."

		private PrescriptionHistory m_Parent;
		/// <summary>
		/// Only the five-argument constructor sets these. GetMedHistory and LoadMedHistoryFromDB
		/// wait on m_EventStop and set m_EventStopped, so both need that constructor.
		/// </summary>
		private ManualResetEvent	m_EventStop;
		private ManualResetEvent	m_EventStopped;

		/// <summary>
		/// Holds the ID of the last message built. BuildLanteToHistoryRequest replaces it for each
		/// eligibility row, and GetDataFromSureScripts replaces it when it creates a new export
		/// row. MessageError logs against whatever value it holds at that point.
		/// </summary>
		private string m_MessageID;
		/// <summary>
		/// When set, this value becomes RelatesToMessageID on outgoing history requests.
		/// GetRXHistoryData2 overwrites it with the MessageID of each response it parses.
		/// </summary>
		private string m_ResponseIDFromSS;

		/// <summary>
		/// When false, GetMedHistory still validates, purges and starts the timeout, but it builds
		/// no LanteTo requests.
		/// </summary>
		private bool mbLanteToEnabled = false;

		/// <summary>
		/// Maps a medication's HashValue to its prescriber name. It is not cleared between calls,
		/// so repeated GetRXHistoryData2 calls on one instance skip any medication already added.
		/// </summary>
		private Dictionary<string, string> mdicMeds = new Dictionary<string, string>();

		/// <summary>
		/// Patient, prescriber and account data shared by validation, request building and export
		/// uploads.
		/// </summary>
		private SureScriptsRequestInputData m_RequestInputData;

		private GalraNo.Erx.Enrollment.enumEnrollmentType meERxProviderType;
		
		#endregion "Class Attribute Declaration..."


		#region "Properties..."

		/// <summary>
		/// LanteToEnabled
		/// </summary>
		public bool LanteToEnabled
		{
			get{ return mbLanteToEnabled; }
			set{ mbLanteToEnabled = value; }
		}

		/// <summary>
		/// ParentForm
		/// </summary>
		public PrescriptionHistory ParentForm
		{
			get{ return m_Parent; }
			set{ m_Parent = value; }
		}


		/// <summary>
		/// ERxProviderType
		/// </summary>
		public GalraNo.Erx.Enrollment.enumEnrollmentType ERxProviderType
		{
			get{ return meERxProviderType; }
			set{ meERxProviderType = value; }
		}


		#endregion "Properties..."


		#region "Overloaded constructors..."

		/// <summary>
		/// Overloaded constructor
		/// </summary>
		/// <param name="InputData"></param>
		public SureScriptsWorker(SureScriptsRequestInputData InputData) 
		{
			// Leaves the stop events and the parent form unset. LoadMedHistoryFromDB uses this
			// form only for parsing, after it assigns ParentForm.
			m_RequestInputData = InputData;
		}

		/// <summary>
		/// Overloaded constructor
		/// </summary>
		/// <param name="EventStop"></param>
		/// <param name="EventStopped"></param>
		/// <param name="ParentForm"></param>
		/// <param name="ResponseIDFromSS"></param>
		/// <param name="InputData"></param>
		public SureScriptsWorker(	ManualResetEvent	EventStop, 
									ManualResetEvent	EventStopped, 
									PrescriptionHistory ParentForm, 
									string				ResponseIDFromSS,
									SureScriptsRequestInputData InputData) 
		{
			// Builds a worker able to run GetMedHistory. The caller keeps the events and signals
			// EventStop to end the loop, then waits for EventStopped.
			m_EventStop					= EventStop;
			m_EventStopped				= EventStopped;
			m_Parent					= ParentForm;
			m_ResponseIDFromSS			= ResponseIDFromSS;
			m_RequestInputData			= InputData;
		}

		#endregion "Overloaded constructors..."


		#region "Public Methods..."

		/// <summary>
		/// Requests Rx History (i.e. Medication history)
		/// </summary>
		/// <param name="PBMID"></param>
		/// <returns></returns>
		public bool GetMedHistory(string PBMID)
		{
			// Polls until stored history exists, the stop event fires, validation fails or the
			// timeout passes. Each round waits about 100 ms twice, tries the database, then sleeps
			// 3 seconds. Only the first round sends requests. The form gets OnThreadFinished on
			// success, on failed validation and on timeout.
			bool ret = false;
			try
			{
				bool first = true;
				while(true)
				{
					// A stop request is checked before any database work. Breaking out returns
					// ret, which is still false at this point.
					if(ManualResetEvent.WaitAll(new ManualResetEvent[]{m_EventStop},100,true)) 
					{
						m_EventStopped.Set();
						break;
					}

					// LoadMedHistoryFromDB also returns true when it sees the stop event, so a
					// stop can end the method through this success path as well.
					ret = LoadMedHistoryFromDB(PBMID);
					if (ret == true)
					{
						if (!m_Parent.IsDisposed && m_Parent.IsHandleCreated)
						{
							m_Parent.Invoke(m_Parent.OnThreadFinished);
						}
						return true;
					}

					string Error = string.Empty;
					//Re-send request if not timed-out...
					if (first)
					{
						// Validation, the purge and the requests happen only once, on the first
						// round. Later rounds just re-read the database and check the timeout.
						first = false;
						// On failure, Error lists the missing fields, for example "[Patient First
						// Name] [Patient Zip code]".
						if (IsValidRequest(true, ref Error))
						{
							//First purge all records...
							using (GalraNo.Data.DatabaseClient database = GalraNo.Erx.Utility.OpenDBConnection())
							{
								// Deletes the patient's stored history for this PBM, with a null
								// PBMID passed as an empty string. Old rows then cannot satisfy
								// the next LoadMedHistoryFromDB call.
								database.ExecuteStoredProcedure("ng_erx_delete_med_history", new SmartParam[]{ 
								new SmartParam("pi_person_id", m_RequestInputData.PatientID), new SmartParam("pi_pbm_id", PBMID == null ? string.Empty : PBMID)});

								// A PBMID of "sssreg", in any case, sends nothing. Any other
								// PBMID, or a null one, builds one request for each eligible PBM
								// row.
								if (mbLanteToEnabled)
								{
									//Now request...
									if (PBMID != null)
									{
										//If SSS then not requesting from individual pharmacy...
										if (PBMID.ToLower() != "sssreg")
										{
											BuildLanteToHistoryRequest();
										}
									}
									else
									{
										//If individual pharmacy from Compound History then request...
										BuildLanteToHistoryRequest();
									}
								}

                                // The timeout clock starts only after the request is queued. It
                                // starts even when LanteTo is off and nothing was sent.
                                m_Parent.Invoke(m_Parent.OnSetStatus, "Queued for processing, please wait.");
                                m_dtWebServiceCalledAt = System.DateTime.Now;
							}
						}
						else
						{
							// The error is reported before OnThreadFinished so the form shows the
							// reason for the failure.
							m_Parent.Invoke(m_Parent.OnSetSureScriptData, null, false, "Missing Required Input Data : " + Error, null, null);
							if (!m_Parent.IsDisposed && m_Parent.IsHandleCreated)
							{
								m_Parent.Invoke(m_Parent.OnThreadFinished);
							}
							return false;
						}
					}

					// A second stop check between queuing and the timeout test keeps shutdown
					// responsive during the first round.
					if (ManualResetEvent.WaitAll(new ManualResetEvent[]{m_EventStop},100,true)) 
					{
						m_EventStopped.Set();
						break;
					}

					TimeSpan span = DateTime.Now.Subtract(m_dtWebServiceCalledAt);
					// This compares the Seconds component of the elapsed span, not TotalSeconds,
					// against 20. For example, 25 s elapsed gives Seconds = 25 and a timeout.
					if (span.Seconds >= 20 && m_Parent != null)
					{
						m_Parent.Invoke(m_Parent.OnSetSureScriptData, null, false, "Timeout expired." + Error, null, null);
						m_EventStopped.Set();
						if (!m_Parent.IsDisposed && m_Parent.IsHandleCreated)
						{
							m_Parent.Invoke(m_Parent.OnThreadFinished);
						}
						return false;
					}

					// Three seconds between polls gives the server time to store responses before
					// the next database read.
					System.Threading.Thread.Sleep(3000);
				}
			}
			catch (System.InvalidOperationException)
			{
				// Control.Invoke throws InvalidOperationException when the form's handle is gone,
				// for example after it closes. That case ends the loop quietly with false.
				return false;
			}
			catch (Exception exc)
			{
				GalraNo.Erx.Utility.CatchHandler(exc, "GetMedHistory()");
			}
			// Only a break or a logged exception reaches here, so ret holds the last load result.
			return ret;
		}

		#endregion "Public Methods..."


		#region "Private or Protected Methods..."

		/// <summary>
		/// Reads stored history messages for the patient, parses each one with a separate worker,
		/// and appends the rows to the parent's m_GridViewDataList. Returns true when any stored
		/// row exists, even if none of the rows parsed into grid data. Also returns true when the
		/// stop event is set.
		/// </summary>
		private bool LoadMedHistoryFromDB(string PBMID)
		{
			string mdataTableName = string.Empty;
			bool ret = false;
			DataTable dt = null;

			// "All" means no PBM filter, the same as null or blank.
			if (PBMID == "All")
			{
				PBMID = null;
			}

			try
			{
				// Returning true here makes GetMedHistory stop polling without sending requests.
				if (ManualResetEvent.WaitAll(new ManualResetEvent[]{m_EventStop},100,true)) 
				{
					m_EventStopped.Set();
					return true;
				}

				// Only messages requested within the last 3 days are read. The person ID is bound
				// as a parameter.
				mdataTableName = string.Format("SELECT pbm_id, seq_nbr, max_seq_nbr, message_text, request_timestamp FROM erx_med_history WHERE person_id = personid AND DATEDIFF(DAY, request_timestamp, GETDATE()) <= {0}", 3);

				List<SmartParam> queryParams = new List<SmartParam>();
				queryParams.Add(new SmartParam("personid", m_RequestInputData.PatientID));

				// The PBM filter is appended only for a non-blank PBMID. ORDER BY is added last so
				// that it follows every WHERE clause.
				if (PBMID != null && PBMID.Trim().Length > 0)
				{
					mdataTableName = mdataTableName + " AND pbm_id = pbmid";
					queryParams.Add(new SmartParam("pbmid", PBMID));
				}

				mdataTableName = mdataTableName + " ORDER BY seq_nbr";


				using (DatabaseClient database = new DatabaseClient(InstanceMgr.ProcessInstance))
				using (SmartDataTable sTable = new SmartDataTable(mdataTableName, database, queryParams.ToArray()))
				{
					dt = sTable.DataTable;
				}

				if (dt.Rows.Count > 0)
				{
					// A fresh worker holds its own mdicMeds, so duplicates are dropped across all
					// rows in this pass but not against earlier loads.
					SureScriptsWorker _serviceMedHistory = new SureScriptsWorker(null);

					// Abort if no form available
					if (m_Parent == null)
						return false;

					_serviceMedHistory.ParentForm =  m_Parent;
					bool bClear = false;
					string pbmid = string.Empty;
					foreach(DataRow dr in dt.Rows) 
					{
						// Abort if no form available
						if (m_Parent == null)
							return false;

						// Warnings are suppressed once the list already holds data, so a failed
						// later message does not override results already shown.
						bClear = (m_Parent.m_GridViewDataList.Count == 0 ? false: true);
						NG_OLDataGridViewData[] oldGVData = _serviceMedHistory.GetRXHistoryData2(bClear, dr["message_text"].ToString());
					
						if(oldGVData != null) 
						{
							// Abort if no form available
							if (m_Parent == null)
								return false;

							m_Parent.m_GridViewDataList.Add(oldGVData);
							// pbmid ends as the PBM of the last row that produced data, and it is
							// passed to the form with the first data set.
							pbmid = dr["pbm_id"].ToString();
						}
					}

					// Abort if no form available
					if (m_Parent == null)
						return false;

					if (m_Parent.m_GridViewDataList.Count > 0)
					{
						// Abort if no form available
						if (m_Parent == null)
							return false;

						// Only the first accumulated data set is pushed to the form here. The rest
						// stay in m_GridViewDataList for the form.
						m_Parent.Invoke(m_Parent.OnSetSureScriptData, m_Parent.m_GridViewDataList[0], true, string.Empty, string.Empty, pbmid);
					}
					
					ret = true;
				}
			}
			catch (System.InvalidOperationException)
			{
				return false;
			}
			catch (Exception exc)
			{
				GalraNo.Erx.Utility.CatchHandler(exc, "LoadMedHistoryFromDB()");
			}

			return ret;
		}

		/// <summary>
		/// Builds one RxHistoryRequest per eligible LanteTo row from the last 3 days and serializes
		/// it with the current med-history schema. Each request is stored in the client message
		/// history and queued for server-side sending. Nothing is sent when the patient has no such
		/// rows.
		/// </summary>
		private void BuildLanteToHistoryRequest()
		{
			string last_name = string.Empty;
			string first_name = string.Empty;
			
			try
			{
				using (GalraNo.Data.DatabaseClient cnn = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
				{
					if(cnn != null && cnn.IsConnected)
					{
						string strSQL = "SELECT cardholder_last_name, cardholder_first_name, cardholder_id, group_id, bin_location_number, pbm_id, pbm_name, pbm_member_id FROM patient_eligibility WHERE person_id = pid AND erx_type = 'LANTETO' AND eligible_ind = 'Y' AND DATEDIFF(DAY, request_timestamp, GETDATE()) <= {0}";
                        // Schema 10.6 also reads interchange_control_number so that it can become
                        // the request's RelatesToMessageID.
                        if (GalraNo.Erx.Utility.CURRENT_SCHEMA_MED_HISTORY == enumMessageSchema.Version10_6)
						{
							strSQL = "SELECT cardholder_last_name, cardholder_first_name, cardholder_id, group_id, bin_location_number, pbm_id, pbm_name, pbm_member_id, interchange_control_number FROM patient_eligibility WHERE person_id = pid AND erx_type = 'LANTETO' AND eligible_ind = 'Y' AND DATEDIFF(DAY, request_timestamp, GETDATE()) <= {0}";
						}

						using (SmartDataTable dt = new SmartDataTable(string.Format(strSQL, 3), cnn, new SmartParam("pid", this.m_RequestInputData.PatientID)))
						{
							// One request is built and queued for each eligible LanteTo row, so each
							// PBM gets its own message with a new MessageID.
							foreach(DataRow dr in dt.DataTable.Rows)
							{
								GalraNo.Erx.Data.BenefitsCoordination bc = new GalraNo.Erx.Data.BenefitsCoordination();

								last_name = dr["cardholder_last_name"].ToString();
								first_name = dr["cardholder_first_name"].ToString();

								RxHistoryRequest _request = new RxHistoryRequest();
								
								bc.Consent = m_RequestInputData.Consent;

								// Each request gets a new GUID. The raw form is logged, and the
								// form from ToSSGuid goes in the header.
								m_MessageID = Guid.NewGuid().ToString();
								_request.Header.MessageID = GalraNo.Erx.Utility.ToSSGuid(m_MessageID);

								// An existing response ID takes priority. Without one, only schema
								// 10.6 rows carrying the column get a RelatesToMessageID.
								if (m_ResponseIDFromSS == null || m_ResponseIDFromSS.Length == 0)
								{
                                    if (GalraNo.Erx.Utility.CURRENT_SCHEMA_MED_HISTORY == enumMessageSchema.Version10_6 && dr.Table.Columns.Contains("interchange_control_number"))
									{
										_request.Header.RelatesToMessageID = dr["interchange_control_number"].ToString();
									}
								}
								else
								{
									_request.Header.RelatesToMessageID = m_ResponseIDFromSS;
								}

								_request.Header.TestMessageInd = this.m_RequestInputData.LanteToTestMode;
								// The request is addressed to the PBM of this eligibility row.
								_request.Header.To = dr["pbm_id"].ToString();
								_request.Header.From = this.m_RequestInputData.GalraNoLanteToID;
								_request.Header.Sender.SecondaryIdentification = this.m_RequestInputData.GalraNoLanteToPassword;
								_request.Header.Receiver.SecondaryIdentification = "LANTETO";
								_request.Header.ToMailType = enumERxMailType.FD;
								_request.Header.FromMailType = enumERxMailType.FD;

								_request.Prescriber.Name.FirstName = m_RequestInputData.PrescriberFirstName;
								_request.Prescriber.Name.LastName = m_RequestInputData.PrescriberLastName;

								GalraNo.Erx.Data.Identification _provID;
								_provID = new GalraNo.Erx.Data.Identification();
								// The DEA number is always added. The NPI is added only when
								// present.
								_provID.IDType = GalraNo.Erx.Data.enumSureScriptsIDType.DEAProviderIdentificationNumber;
								_provID.ID = m_RequestInputData.ProviderDEANumber;
								_request.Prescriber.PrescriberIDs.Add(_provID);

								if (!string.IsNullOrEmpty(m_RequestInputData.NPI))
								{
									_provID = new GalraNo.Erx.Data.Identification();
									_provID.IDType = GalraNo.Erx.Data.enumSureScriptsIDType.NPI;
									_provID.ID = this.m_RequestInputData.NPI;
									_request.Prescriber.PrescriberIDs.Add(_provID);
								}

								GalraNo.Erx.Data.Identification _patID = new GalraNo.Erx.Data.Identification();
								_patID.IDType = GalraNo.Erx.Data.enumSureScriptsIDType.PatientIdentificationNumber;
								_patID.ID = m_RequestInputData.PatientID;
								_request.Patient.PatientIds.Add(_patID);

								_request.Patient.Name.LastName = m_RequestInputData.PatientLastName;
								_request.Patient.Name.FirstName = m_RequestInputData.PatientFirstName;
								_request.Patient.Name.MiddleName = m_RequestInputData.PatientMiddleName;

								// Matching ignores case, so "m" or "Male" gives _M, "f" or
								// "FEMALE" gives _F, and anything else gives _U.
								if (m_RequestInputData.Gender.ToUpper() == "MALE" || m_RequestInputData.Gender.ToUpper() == "M")
								{
									_request.Patient.Gender = GalraNo.Erx.Data.enumGender._M;
								}
								else if (m_RequestInputData.Gender.ToUpper() == "FEMALE" || m_RequestInputData.Gender.ToUpper() == "F")
								{
									_request.Patient.Gender = GalraNo.Erx.Data.enumGender._F;
								}
								else
								{
									_request.Patient.Gender = GalraNo.Erx.Data.enumGender._U;
								}

								_request.Patient.DateOfBirth = GalraNo.Erx.Utility.ConvertToDate(m_RequestInputData.DateOfBirth);
								

								_request.Patient.Address.AddressLine1 = m_RequestInputData.Street;
								_request.Patient.Address.AddressLine2 = m_RequestInputData.Street2;
								_request.Patient.Address.City = m_RequestInputData.City;
								_request.Patient.Address.State = m_RequestInputData.State;
								_request.Patient.Address.Zip = m_RequestInputData.ZipCode;

								// Empty numbers are skipped. The day phone's type depends on the
								// schema: HomePhone for 10.6, PrimaryPhone otherwise.
								if  (m_RequestInputData.PhoneNumber != string.Empty) 
								{
									GalraNo.Erx.Data.ContactNumber _contact = new GalraNo.Erx.Data.ContactNumber();
									_contact.Number = m_RequestInputData.PhoneNumber ;
                                    if (GalraNo.Erx.Utility.CURRENT_SCHEMA_MED_HISTORY == enumMessageSchema.Version10_6)
									{
										_contact.Type = GalraNo.Erx.Data.enumSureScriptsCNType.HomePhone;
									}
									else
									{
										_contact.Type = GalraNo.Erx.Data.enumSureScriptsCNType.PrimaryPhone;
									}
									_request.Patient.ContactNumbers.Add(_contact);
								}
								if (m_RequestInputData.NightPhoneNumber != string.Empty)
								{
									GalraNo.Erx.Data.ContactNumber _contact = new GalraNo.Erx.Data.ContactNumber();
									_contact.Number = m_RequestInputData.NightPhoneNumber ;
									_contact.Type = GalraNo.Erx.Data.enumSureScriptsCNType.NightPhone;
									_request.Patient.ContactNumbers.Add(_contact);
								}
								// Cardholder, group, payer and member data come from the
								// eligibility row, and consent comes from the input data.
								bc.CardholderID = dr["cardholder_id"].ToString();
								bc.CardholderName.LastName = last_name;
								bc.CardholderName.FirstName = first_name;
								bc.GroupID = dr["group_id"].ToString();
								bc.PayerName = dr["pbm_name"].ToString();
								bc.PBMMemberID = dr["pbm_member_id"].ToString();
								bc.Consent = m_RequestInputData.Consent;

								_request.BenefitsCoordination.Add(bc);

								RxHistoryRequestXMLWriter _requestWriter = new RxHistoryRequestXMLWriter(GalraNo.Erx.Utility.CURRENT_SCHEMA_MED_HISTORY);
								// The same XML and m_MessageID are first recorded in the client
								// history table as an RX message, then written for server-side
								// processing.
								string xmlData = _requestWriter.WriteXML(_request);

								//Save in Message client side Message table...
								GalraNo.Erx.Utility.AddToHistoryTable(
									GalraNo.Erx.Enrollment.enumEnrollmentType.RX,
									xmlData, 
									m_MessageID, 
									m_RequestInputData.UserID, 
									string.Empty,
									this.m_RequestInputData.PrescriberID, 
									this.m_RequestInputData.PatientID, 
									string.Empty,
									this.m_RequestInputData.EnterpriseID,
									this.m_RequestInputData.PracticeID,
									-1,
									false);

								//Save for server side processing...
								GalraNo.Erx.Utility.WriteLanteToMessageToDB(xmlData, this.m_RequestInputData.UserID, this.m_RequestInputData.PracticeID, enumNextMDMessageType.RXTransactions);
							}
						}
					}
				}
			}
			catch (System.InvalidOperationException)
			{
				// InvalidOperationException ends request building quietly. Requests already queued
				// for earlier rows stay queued.
				return;
			}
			catch(Exception exc)
			{
			    GalraNo.Erx.Utility.CatchHandler(exc, "BuildLanteToHistoryRequest");
			}
		
		}

		//=============================================================================================
		private bool IsValidRequest(bool bIsRxHistory, ref string Error)
		{
			try
			{
				// Every blank required field is appended, so one call reports all of them. A null
				// field throws, and the general handler logs it and returns false.
				Error = string.Empty;
				if(m_RequestInputData.PrescriberFirstName.Length <= 0)
				{
					Error = Error + "[Prescriber First Name] ";
				}
				if(m_RequestInputData.PrescriberLastName.Length <= 0)
				{
					Error = Error + "[Prescriber Last Name] ";
				}
				if(m_RequestInputData.PatientLastName.Length <= 0)
				{
					Error = Error + "[Patient Last Name] ";
				}
				if(m_RequestInputData.PatientFirstName.Length <= 0)
				{
					Error = Error + "[Patient First Name] ";
				}
				if(m_RequestInputData.DateOfBirth.Length <= 0)
				{
					Error = Error + "[Patient Date of Birth] ";
				}

				if(m_RequestInputData.ZipCode.Length <= 0)
				{
					Error = Error + "[Patient Zip code]";
				}
				// The request is valid only when no field was appended.
				return (Error.Length > 0 ? false : true);
			}
			catch (System.InvalidOperationException)
			{
				return false;
			}
			catch(Exception exc)
			{
				GalraNo.Erx.Utility.CatchHandler(exc, "IsValidRequest");
				return false;
			}
		}

		//=============================================================================================
		private GalraNo.Erx.EligibilityResponse GetEligibilityData(string XMLData, ref string ErrorMessage)
		{
			// Uploads an eligibility request through GetDataFromSureScripts and parses the first
			// response_text. Returns null on upload errors or on communication and unknown-error
			// messages. In those two message cases ErrorMessage receives the reason.
			GalraNo.Erx.EligibilityResponse _response = null;
			try
			{
				int iRetnCnt=0;
				DataSet ds = GetDataFromSureScripts(XMLData,"ELIGIBILITYREQUEST",ref iRetnCnt);
				// A negative count means the service returned an error, and its text is shown from
				// the first row of the data set.
				if(iRetnCnt < 0)
				{
					GalraNo.Erx.Utility.ShowMessageBox(ds.Tables[0].Rows[0]["response_text"].ToString(),
						"Error processing request", MessageBoxIcon.Exclamation);
					return null;
				}
				
				if(ds == null) 
				{
					// MessageError logs against the m_MessageID field, which
					// GetDataFromSureScripts set when it created an export row.
					MessageError(m_MessageID,"Unknown Error");
					return null;
				}

				string _Mesg = ds.Tables[0].Rows[0]["response_text"].ToString();
				EligibilityResponseReader _reader = new EligibilityResponseReader(GalraNo.Erx.Utility.GetSchemaFileName(_Mesg));
				_response = _reader.GetEligibilityResponse(_Mesg);

				// The response is parsed first, then the message type is checked. A communication
				// or unknown-error message discards the parsed result.
				MessageIdentifier mid = new MessageIdentifier(_Mesg);
				if (mid.GetMessageType() == GalraNo.Erx.enumMessageType.CommunicationMessage)
				{
					GalraNo.Erx.CommunicationMessageReader comReader = 
						new CommunicationMessageReader(GalraNo.Erx.Utility.GetSchemaFileName(_Mesg));
					GalraNo.Erx.Data.CommunicationMessage comMesg = comReader.GetCommunicationMessage(_Mesg);
					ErrorMessage = comMesg.Description;
					return null;
				}
				else if (mid.GetMessageType() == GalraNo.Erx.enumMessageType.UnknownError)
				{
					ErrorMessage = "Unknown Error";
					return null;
				}
				return _response;
			}
			catch (System.InvalidOperationException)
			{
				return null;
			}
			catch(Exception exc)
			{
				GalraNo.Erx.Utility.CatchHandler(exc, "GetEligibilityData");
				return null;
			}
		}


		//=============================================================================================
		private bool GetPharmacyInfoFromSureScripts(string NCPDP, ref GalraNo.Erx.SureScripts.PharmacyInfo NewPharmacyInfo)
		{
			// Looks up a pharmacy by NCPDP ID through the web service and copies the first
			// returned row into NewPharmacyInfo. Returns the result of saving it. Returns false
			// when the site ID is too short, the call fails or no row comes back.
			bool bReturn = false;

			try
			{
				DataSet ds = new DataSet(); 
				GalraNo.Erx.SureScriptsSettings _settings = new SureScriptsSettings(null);

				// A site ID shorter than 36 characters ends the lookup before any web call.
				if(_settings.SiteID.Length < 36)
				{
					return false;
				}
                GalraNo.Erx.NGSureScriptsWS.SureScriptsWebServicev4 _webservice = GalraNo.Erx.Utility.ConfigureWebService();
                // NCPDP is passed by reference, so the service may change the caller's string.
                if (_webservice.GetPharmacyByNCPDP(_settings.SiteID, ref ds, ref NCPDP))
				{
					if(ds.Tables[0].Rows.Count <= 0)
						return false;
		
					DataRow drRet = ds.Tables[0].Rows[0];
                    NewPharmacyInfo.NCPDP_ID = drRet["NCPDP_ID"].ToString();
                    NewPharmacyInfo.NPI = drRet["npi"].ToString();
                    NewPharmacyInfo.Name = drRet["name"].ToString();
                    NewPharmacyInfo.AddressLine = drRet["address_line_1"].ToString();
                    NewPharmacyInfo.SecondaryAddress = drRet["address_line_2"].ToString();
                    NewPharmacyInfo.City = drRet["city"].ToString();
					NewPharmacyInfo.State = drRet["state"].ToString();
                    NewPharmacyInfo.Zip = drRet["zip"].ToString();
                    NewPharmacyInfo.Phone = drRet["phone"].ToString();
                    NewPharmacyInfo.Fax = drRet["fax"].ToString();
                    // A database null in either date column makes Convert.ToDateTime throw. The
                    // general handler then logs it and returns false.
                    NewPharmacyInfo.EnrollDate = Convert.ToDateTime(drRet["surescripts_enroll_date"]);
                    NewPharmacyInfo.UnEnrollDate = Convert.ToDateTime(drRet["surescripts_unenroll_date"]);
                    NewPharmacyInfo.PartnerAccount = drRet["surescripts_partner_account"].ToString();
                    NewPharmacyInfo.ServiceLevel = drRet["service_level"].ToString();
                    NewPharmacyInfo.StoreNumber = drRet["store_number"].ToString();
                    NewPharmacyInfo.CreatedBy = 0;
                    NewPharmacyInfo.ModifiedBy = 0;
					// Audit IDs are set to 0 before saving, and the result of Save becomes the
					// method's return value.
					bReturn = NewPharmacyInfo.Save();

				}
				return bReturn;

			}
			catch (System.InvalidOperationException)
			{
				return false;
			}
			catch(Exception exc)
			{
				GalraNo.Erx.Utility.CatchHandler(exc, "GetPharmacyInfoFromSureScripts");
				return false;
			}
		}


		/// <summary>
		/// Retrieves the MedHistory based on the received XML, called by the thread 
		/// </summary>
		/// <param name="bSuppressWarning"></param>
		/// <param name="XMLData"></param>
		/// <returns></returns>
		public NG_OLDataGridViewData[] GetRXHistoryData2(bool bSuppressWarning, string XMLData)
		{
			// Turns one history XML message into grid rows. Communication, unknown-error, empty,
			// medication-free and unapproved responses all return null and report to the form
			// unless bSuppressWarning is set. Exceptions return the rows built so far, or null if
			// none were built.
			List<NG_OLDataGridViewData> grid = null;
			try
			{
				// Null and empty input are treated the same way.
				if(string.IsNullOrEmpty(XMLData))
				{
					if (!bSuppressWarning)
						m_Parent.Invoke(m_Parent.OnSetSureScriptData, null, false, "Error processing request", null, null);
					return null;
				}

				string _Mesg = XMLData;
				MessageIdentifier mid = new MessageIdentifier(_Mesg);

                if (mid.GetMessageType() == GalraNo.Erx.enumMessageType.CommunicationMessage)
                {
                    GalraNo.Erx.CommunicationMessageReader comReader =
                        new GalraNo.Erx.CommunicationMessageReader(GalraNo.Erx.Utility.GetSchemaFileName(_Mesg));
                    GalraNo.Erx.Data.CommunicationMessage comMesg = comReader.GetCommunicationMessage(_Mesg);
                    // The sending PBM's ID is passed with the error so the form can show which PBM
                    // failed.
                    string FromPBMID = GalraNo.Erx.Utility.GetIDFromEMail(comMesg.Header.From);
                    string Error = comMesg.Description;
                    if (string.IsNullOrEmpty(Error))
                    {
                        Error = GalraNo.Erx.Utility.GetErrorDescription(comMesg.DescriptionCode);
                    }

                    System.Threading.Thread.Sleep(500);
                    if (!bSuppressWarning)
                        m_Parent.Invoke(m_Parent.OnSetSureScriptData, null, false, "Error Received: " + Error, null, FromPBMID);

                    return null;
                }
                else if (mid.GetMessageType() == GalraNo.Erx.enumMessageType.UnknownError)
				{
					Trace.Write("Unknown Error Responsive...");
					if (!bSuppressWarning)
						m_Parent.Invoke(m_Parent.OnSetSureScriptData, null, false,  "Unknown Error Occurred.", null, null);

					return null;
				}

				RxHistoryResponseReader _reader = new RxHistoryResponseReader(GalraNo.Erx.Utility.GetSchemaFileName(_Mesg));
				GalraNo.Erx.RxHistoryResponse _rxHistoryResponse = _reader.GetRxHistoryResponse(_Mesg);

				GalraNo.Erx.Utility.GetIDFromEMail(_rxHistoryResponse.Header.From);
				// The response's MessageID is kept so that later requests from this worker relate
				// to it.
				m_ResponseIDFromSS = _rxHistoryResponse.Header.MessageID;

				// The no-medications case is checked before approval, so an empty unapproved
				// response shows "Medication Not Found".
				if(_rxHistoryResponse.Medications.Count == 0)
				{
					if(_rxHistoryResponse.ResponseStatus.Note.Trim() == string.Empty)
						_rxHistoryResponse.ResponseStatus.Note = "Medication Not Found";
					if (!bSuppressWarning)
						m_Parent.Invoke(m_Parent.OnSetStatus, _rxHistoryResponse.ResponseStatus.Note);

					return null;
				}

				if(_rxHistoryResponse.ResponseStatus.Approved ==  false)
				{
					if(_rxHistoryResponse.ResponseStatus.Note.Trim() == string.Empty)
						_rxHistoryResponse.ResponseStatus.Note = "Not Approved";
	
					if (!bSuppressWarning)
						m_Parent.Invoke(m_Parent.OnSetStatus, _rxHistoryResponse.ResponseStatus.Note);

					return null;
				}

	
				grid = new List<NG_OLDataGridViewData>();
				List<GalraNo.Erx.SureScripts.PharmacyInfo> PharmacyList = new List<GalraNo.Erx.SureScripts.PharmacyInfo>();
				GalraNo.Erx.SureScripts.PharmacyLoader PharmacyLoad = new GalraNo.Erx.SureScripts.PharmacyLoader();

				foreach(GalraNo.Erx.Data.DispensedMedication med in _rxHistoryResponse.Medications)
				{
					NG_OLDataGridViewData gridRow = new NG_OLDataGridViewData();
					if(gridRow == null) 
						throw(new Exception("Error creating NG_OLDataGridViewData..."));

                    // PRN refills show "PRN". Any other type shows the numeric quantity, for
                    // example "Refill: 2".
                    string refill = med.Refills.Quantity.ToString();
                    if (med.Refills.RefillType == GalraNo.Erx.Data.enumSureScriptRefillType.PRN)
                        refill = "PRN";
					
					// Null parts become empty, so a name with no description gives "Name " with a
					// trailing space.
					gridRow.Title = string.Format("{0} {1}", med.MedName == null? string.Empty : med.MedName,  
						med.DrugDescription == null? string.Empty : med.DrugDescription);

					gridRow.Description = string.Format("{0} Refill: {1}", med.Directions == null? string.Empty : med.Directions, refill);

                    // A written or fill date equal to Utility.DefaultDate shows as "Unknown"
                    // instead of a date.
                    gridRow.Description2 = string.Format("Quantity:{0}  Substitution:{1} Written Date: {2}  Last Fill Date: {3}", med.Quantity.Value, med.SubstitutionAllowed,
                        med.WrittenDate == GalraNo.Erx.Utility.DefaultDate() ? "Unknown" : med.WrittenDate.ToShortDateString(),
                        med.LastFillDate == GalraNo.Erx.Utility.DefaultDate() ? "Unknown" : med.LastFillDate.ToShortDateString());

					switch(med.DrugCoded.DEASchedule)
					{
						case GalraNo.Erx.Data.CodedDrug.enumDEASchedule.Schedule_I:
							gridRow.ImageText = "I";
							break;

						case GalraNo.Erx.Data.CodedDrug.enumDEASchedule.Schedule_II:
							gridRow.ImageText = "II";
							break;
						case GalraNo.Erx.Data.CodedDrug.enumDEASchedule.Schedule_III:
							gridRow.ImageText = "III";
							break;
						case GalraNo.Erx.Data.CodedDrug.enumDEASchedule.Schedule_IV:
							gridRow.ImageText = "IV";
							break;
						case GalraNo.Erx.Data.CodedDrug.enumDEASchedule.Schedule_V:
							gridRow.ImageText = "V";
							break;
					}

					string PharmacyName = string.Empty;
					string PrescriberName = string.Empty;

					//Fill in missing pharmacy details from the NCPDP ID...
					if (med.Pharmacy.StoreName == null || med.Pharmacy.StoreName.Length == 0)
					{
						// Only the first NCPDP ID is used. Without one, NCPDP stays empty and no
						// lookup is made.
						string NCPDP = string.Empty;
						foreach (GalraNo.Erx.Data.Identification pharmacyID in med.Pharmacy.PharmacyIDs)
						{
							if (pharmacyID.IDType == GalraNo.Erx.Data.enumSureScriptsIDType.NCPDPID)
							{
								NCPDP = pharmacyID.ID;
								break;
							}
						}

						string StoreName = null;
						// PharmacyList caches lookups for this call only, so repeated NCPDP IDs in
						// one message hit the loader once.
						GalraNo.Erx.SureScripts.PharmacyInfo pharmacy = PharmacyList.Find(p => p.NCPDP_ID == NCPDP);
						if (pharmacy != null)
						{
							StoreName = pharmacy.Name == null ? string.Empty : pharmacy.Name;
						}
						else if (NCPDP.Length > 0)
						{
							pharmacy = PharmacyLoad.GetByNCPDP_ID(NCPDP);
							if (pharmacy == null)
							{
								// A placeholder named "Unknown" is cached for an ID the loader
								// cannot find, so that ID is not looked up again.
								pharmacy = new GalraNo.Erx.SureScripts.PharmacyInfo();
								pharmacy.Name = "Unknown";
								pharmacy.NCPDP_ID = NCPDP;
							}
							StoreName = pharmacy.Name;
							PharmacyList.Add(pharmacy);
						}

						// pharmacy is null only when there was no cached match and no NCPDP ID.
						// The medication's pharmacy then stays as received.
						if (pharmacy != null)
						{
							med.Pharmacy.StoreName = StoreName;
							med.Pharmacy.Address.AddressLine1 = pharmacy.AddressLine == null ? string.Empty : pharmacy.AddressLine;
							med.Pharmacy.Address.AddressLine2 = pharmacy.SecondaryAddress == null ? string.Empty : pharmacy.SecondaryAddress;
							med.Pharmacy.Address.City = pharmacy.City == null ? string.Empty : pharmacy.City;
							med.Pharmacy.Address.State = pharmacy.State == null ? string.Empty : pharmacy.State;
							med.Pharmacy.Address.Zip = pharmacy.Zip == null ? string.Empty : pharmacy.Zip;

							if (pharmacy.Phone != null)
							{
								GalraNo.Erx.Data.ContactNumber _phone = new GalraNo.Erx.Data.ContactNumber();
								_phone.Number = pharmacy.Phone;
								// The pharmacy's phone is typed HomePhone, and the fax is added as
								// a separate contact number.
								_phone.Type = GalraNo.Erx.Data.enumSureScriptsCNType.HomePhone;
								med.Pharmacy.ContactNumbers.Add(_phone);
							}
							if (pharmacy.Fax != null)
							{
								GalraNo.Erx.Data.ContactNumber _fax = new GalraNo.Erx.Data.ContactNumber();
								_fax.Number = pharmacy.Fax;
								_fax.Type = GalraNo.Erx.Data.enumSureScriptsCNType.Fax;
								med.Pharmacy.ContactNumbers.Add(_fax);
							}
						}
					}

					// The medication is attached as the row's Tag only when it has a product code
					// and its fill date is not earlier than Utility.DefaultDate.
					if (!string.IsNullOrEmpty(med.DrugCoded.ProductCode) && med.LastFillDate >= GalraNo.Erx.Utility.DefaultDate())
					{
						gridRow.Tag = med;
					}
					gridRow.Image = null;

					PrescriberName = GalraNo.Erx.SureScripts.Misc.PrescriberInfo(med.Prescriber);
					
					PharmacyName = GalraNo.Erx.SureScripts.Misc.PharmacyInfo(med.Pharmacy);

					// A medication whose HashValue was already added, in this call or an earlier
					// one on this worker, is dropped.
					if (!mdicMeds.ContainsKey(med.HashValue))
					{
						//--ADDITIONAL COL 1 = PRESCRIBER NAME... 
						//--ADDITIONAL COL 2 = PHARMACY NAME...
						gridRow.AdditionalColumns = new object[] { PrescriberName, PharmacyName };

						//Add to grid
						grid.Add(gridRow);
						mdicMeds.Add(med.HashValue, PrescriberName);
					}
				}
			}
			catch (System.InvalidOperationException)
			{
			}
			catch (Exception exc)
			{   
				// The full exception text goes to the form even when warnings are suppressed.
				m_Parent.Invoke(m_Parent.OnSetSureScriptData, null, false, exc.ToString(), null, null);
				GalraNo.Erx.Utility.CatchHandler(exc, "GetRXHistoryData");
			}
			if (grid != null)
				return grid.ToArray();
			else
				return null;
		}

		
		//=============================================================================================
		public DataSet GetDataFromSureScripts(string XMLData, string MessageType, ref int ResultCount)
		{   
			// Loads pending export rows, adds a new row for XMLData when there are none, and
			// uploads the data set with the site ID. ResultCount gets the service's return value.
			// Settings failures show a message box and return null with ResultCount 0.
			string DTName = string.Empty;
			ResultCount = 0;
			SmartDataTable sTable1 = null;
			GalraNo.Erx.SureScriptsSettings _settings = new SureScriptsSettings(null);
			DataSet result = null;

			// Site ID and export URL must each be at least 36 characters, or nothing is queried or
			// uploaded.
			if(_settings.SiteID.Length < 36)
			{
				GalraNo.Erx.Utility.ShowMessageBox("Missing or invalid Site ID. Please contact customer support.", "Unable to get Site ID", MessageBoxIcon.Exclamation);
				return null;
			}

			if(_settings.ExportURL.Length < 36)
			{
				GalraNo.Erx.Utility.ShowMessageBox("Missing or invalid Export URL. Please contact customer support.", "Unable to get Export URL", MessageBoxIcon.Exclamation);
				return null;
			}

			try
			{
				using (DatabaseClient database1 = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					DTName = "ng_ss_get_export_msg";
					sTable1 = new SmartDataTable(DTName, database1, new SmartParam("status","?"));
					// DataSet.Clone copies only the schema, so result starts with no rows.
					result = sTable1.DataTable.DataSet.Clone();

					DataRow dr1 = null;

					// A new row with status "P" and a new m_MessageID is added only when the query
					// returns no rows. Otherwise result is uploaded empty.
					if (sTable1.Count == 0)
					{
						dr1 = result.Tables[0].NewRow();
						m_MessageID = Guid.NewGuid().ToString();
						dr1["message_id"] = m_MessageID;
						dr1["message_type"] = MessageType;

						dr1["STATUS"] = "P";
						dr1["data"] = m_RequestInputData.PrescriberSPI;
						dr1["message"] = XMLData;
						result.Tables[0].Rows.Add(dr1);
					}

					GalraNo.Erx.NGSureScriptsWS.SureScriptsWebServicev4 _webService = GalraNo.Erx.Utility.ConfigureWebService();
					if(_webService != null)
					{
						// result is passed by reference, so the returned data set is whatever the
						// service leaves in it.
						ResultCount = _webService.UploadData(_settings.SiteID, ref result);
					}
				}
			}
			catch (System.InvalidOperationException)
			{
				return null;
			}
			catch (Exception exc)
			{
				GalraNo.Erx.Utility.CatchHandler(exc, "GetDataFromSureScripts()");
				return null;
			}
			finally
			{
				// sTable1 is disposed here because it is created inside the try, and this runs on
				// every exit path.
				if (sTable1 != null)
				{
					sTable1.Dispose();
				}
			}
			return result;
		}

		private void MessageError(string MessageType, string MessageText)
		{
			// Writes an error status of "Y" and the text through ng_ss_logerr_msg. Failures are
			// only logged and never reach the caller.
			string Status = "Y";
			try
			{
				using (GalraNo.Data.DatabaseClient database = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
				{
					// The logged ID is the m_MessageID field, not the method's first argument.
					GalraNo.Data.SmartParam MessageID = new SmartParam("MessageID", m_MessageID);
					GalraNo.Data.SmartParam ErrStatus = new SmartParam("ErrStatus", Status);
					GalraNo.Data.SmartParam strMessageResponse = new SmartParam("MessageResponse", MessageText);
					database.ExecuteStoredProcedure("ng_ss_logerr_msg", MessageID, ErrStatus, strMessageResponse);
				}
			}
			catch (Exception exc)
			{
				GalraNo.Erx.Utility.CatchHandler(exc, "MessageError()");
			}   
		}
		#endregion "Private or Protected Methods..."

	}
}
