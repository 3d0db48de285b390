/*
 * Records outbound actions against a client database and returns true or false instead of
 * throwing. Every public export checks its arguments, and all but ExportCancelAppointment then
 * open a ClientDatabaseConnection built from ConfigurationProfile. Each then builds a domain
 * object and calls its Export or Save; ExportCancelAppointment instead hands a fetched appointment
 * to a MessageQueueEngine. Any exception, whether from validation, connection setup or the export
 * itself, is routed through HandleException under the LogExportTransactions log name and turns the
 * result into false. ConfigurationProfile has to be assigned before an export is called, because
 * it supplies the connection and session settings.
 */
using System;
using System.Web;
using System.Web.Services;
using System.Windows;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Communications;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.CommServiceObjs.Transport
{
	/// <summary>
	/// Instances hold only the configuration profile and two log names; each export call opens and
	/// disposes its own connection, so no database state is kept between calls.
	/// </summary>
	public class MessagingExportService
	{
		/// <summary>
		/// Type tags stamped onto outgoing records: the communication export, the queued web
		/// cancellation and the medication renewal export each use one of these.
		/// </summary>
		private const string BRILELIX_EXPORT_COMM_MSG_TYPE		=	"COMM";
		private const string AppointmentCancelledFromWeb	=	"APTCANCEL2";
		private const string EXPORT_MED_RENEWAL_REQ_MSG     =   "MED-RNW-RQ";

		/// <summary>
		/// Source of the DSN, portal flag and log target for every connection, and of the session
		/// and configuration interfaces used for cancellation; if it is null, opening a connection
		/// throws and the export returns false.
		/// </summary>
		private iQueueProcessorConfig m_ConfigurationProfile;
		private string m_LogExportTransactions;
		private string m_LogSystem;
		
        /// <summary>
        /// Only the two log names get defaults; ConfigurationProfile stays null until a caller
        /// assigns it.
        /// </summary>
        public MessagingExportService()
		{
			m_LogExportTransactions			=	"CaduceusMessageExport";
			m_LogSystem						=	"CaduceusSystem";
		}

		/// <summary>
		/// Passed as the log name to HandleException by every export, so changing it redirects both
		/// the Logger entries and the ExceptionHandler record.
		/// </summary>
		public string LogExportTransactions
		{
			get
			{
				return m_LogExportTransactions;
			}
			set
			{
				m_LogExportTransactions = value;
			}
		}

		public iQueueProcessorConfig ConfigurationProfile
		{			
			get
			{
				return m_ConfigurationProfile;
			}
			set
			{
				m_ConfigurationProfile	=	value;
			}			
		}

		public string LogSystem
		{			
			get
			{
				return m_LogSystem;
			}
			set
			{
				m_LogSystem	=	value;
			}			
		}

		#region Exports
             
        /// <summary>
        /// Exports a patient-type note for the given object, recorded against the user and the
        /// practice. Returns false if validation, connection or export fails.
        /// </summary>
        public bool ExportNote(string dbprofile, string objectId, string note, string  nxPracticeId, string userId)
        {
            ClientDatabaseConnection clientDbObj = null;
            bool success=true;
            try
            {
                // A null dbprofile makes Trim throw here, which the outer catch turns into false.
                // The trimmed name may be 1 to 36 characters long: "  abc  " passes, and a
                // 37-character name is rejected.
                if(dbprofile.Trim()== "" || dbprofile.Trim().Length > 36 )
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }
                if (string.IsNullOrWhiteSpace(objectId))
                {
                    throw new Exception("Invalid object id");
                }

                if (string.IsNullOrWhiteSpace(userId))
                {
                    throw new Exception("Invalid user id");
                }

                if (string.IsNullOrWhiteSpace(nxPracticeId))
                {
                    throw new Exception("Invalid practice or site  id");
                }

                // The connection comes from ConfigurationProfile, not from dbprofile, which is
                // only validated; the using block disposes it even when the inner catch handles an
                // export failure.
                using (clientDbObj = CreateDBConnection())
                {
                    try
                    {
                        // The note text is passed through unchanged, so a null or empty note is
                        // not rejected before export.
                        GaldaRelObjectNote patientnote = new GaldaRelObjectNote {Id = objectId, Text = note, Type = GaldaRelObjectNoteTypes.Patient};

                        patientnote.Export(clientDbObj, new NGWebObject(userId, string.Empty), new NGWebObject(nxPracticeId, string.Empty));
                    }
                    catch (Exception ex)
                    {
                        // Export failures are handled here so that the connection is still
                        // disposed by the using block; both catches log with the same
                        // "Acknowledge" context.
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch(Exception ex)
            {
                // Reached for validation failures and connection-creation errors, which happen
                // before or outside the inner try.
                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }

        /// <summary>
        /// Builds an appointment request from the connection and the three ids, then exports it
        /// under the requesting user. Returns false on any failure.
        /// </summary>
        public bool ExportAppointmentRequest(string dbprofile, string appointmentId, string nxPracticeId, string userId)
        {
            ClientDatabaseConnection clientDbObj = null;
            bool success=true;
            try
            {
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36 )
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }  
              
                if (string.IsNullOrWhiteSpace(appointmentId))
                {
                    throw new Exception("Invalid appointment id");
                }

                if (string.IsNullOrWhiteSpace(userId))
                {
                    throw new Exception("Invalid user id");
                }
                if (string.IsNullOrWhiteSpace(nxPracticeId))
                {
                    throw new Exception("Invalid practice or site  id");
                }

                using (clientDbObj = CreateDBConnection())
                {                
                    
                    try
                    {
                        GaldaRelAppointmentRequest appointmentRequest = new GaldaRelAppointmentRequest(clientDbObj, appointmentId, nxPracticeId, userId);
                        appointmentRequest.Export(clientDbObj, new NGWebObject(userId, string.Empty));

                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch(Exception ex)
            {
                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }

        /// <summary>
        /// Loads an existing appointment request by id and records a patient-originated response
        /// carrying the reason text. The request itself is exported again under its own PatientId
        /// before the response is exported under the same id.
        /// </summary>
        public bool ExportAppointmentResponse(string dbprofile, string appointmentId, string reason)
        {
            ClientDatabaseConnection clientDbObj = null;
            bool success=true;
            try
            {
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36 )
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                if (string.IsNullOrWhiteSpace(appointmentId))
                {
                    throw new Exception("Invalid appointment id");
                }


                using (clientDbObj = CreateDBConnection())
                {

                    try
                    {
                        // Only appointmentId is used to load the request here; no practice or user
                        // id is supplied, so the patient id used for both exports comes from the
                        // loaded request.
                        GaldaRelAppointmentRequest appointmentRequest = new GaldaRelAppointmentRequest(clientDbObj, appointmentId);

                        GaldaRelAppointmentResponse appointmentResponse = new GaldaRelAppointmentResponse(appointmentRequest);
                        // The request export runs before the response message is built, so if
                        // reason is null, the Replace below throws after the request has already
                        // been exported, and the method returns false.
                        appointmentRequest.Export(clientDbObj, new NGWebObject(appointmentRequest.PatientId, string.Empty));
                        appointmentResponse.Originator = "PATIENT";
                        // Bare newlines become the platform newline and each tab becomes four
                        // spaces: "a\tb\nc" turns into "a    b", a newline, then "c".
                        appointmentResponse.Message = reason.Replace("\n", Environment.NewLine).Replace("\t", "    ");
                       

                        appointmentResponse.Export(clientDbObj, new NGWebObject(appointmentRequest.PatientId, string.Empty));

                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch(Exception ex)
            {
                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }
             

        /// <summary>
        /// Marks an appointment as cancelled from the web and puts it on the message queue, without
        /// opening a ClientDatabaseConnection. nxPracticeId is not validated and is passed straight
        /// to the fetch.
        /// </summary>
        public bool ExportCancelAppointment(string dbprofile, string appointmentId, string nxPracticeId)
        {
            bool success = true;
            try
            {
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                if (string.IsNullOrWhiteSpace(appointmentId))
                {
                    throw new Exception("Invalid appointment id");
                }

                // Each `as` cast yields null when ConfigurationProfile does not implement that
                // interface, so the data and queue objects receive whichever of session,
                // configuration provider and session provider the profile actually supports.
                EPMAppointmentData appointmentData = new EPMAppointmentData(m_ConfigurationProfile as ISession, m_ConfigurationProfile as IConfigurationProvider, m_ConfigurationProfile as ISessionProvider);
                MessageQueueEngine messageEngine = new MessageQueueEngine(m_ConfigurationProfile as ISession, m_ConfigurationProfile as IConfigurationProvider, m_ConfigurationProfile as ISessionProvider);


                 
                    // The appointment is looked up by both id and practice; a failed lookup
                    // surfaces through the outer catch, logged under the "ExportCancelAppointment"
                    // context instead of "Acknowledge".
                    EPMAppointment EpmApt = appointmentData.FetchAppointmentById(appointmentId, nxPracticeId);

                    // The fetched appointment is queued as a web cancellation. A failure while
                    // fetching or queuing is logged under "ExportCancelAppointment" and the method
                    // returns false.
                    EpmApt.Type = AppointmentCancelledFromWeb;
                    messageEngine.EnQueue(EpmApt);

            }
            catch (Exception ex)
            {
                success = false;
                HandleException(ex, m_LogExportTransactions, "ExportCancelAppointment");
            }
            return success;
        }

        /// <summary>
        /// Loads a communication by id, serializes it to XML and saves it as a new export message
        /// of type COMM for the given practice, recorded against the user.
        /// </summary>
        public bool ExportCommunicationMail(string dbprofile, string communicationId, string nxPracticeId, string userId)
        {
            bool success = true;
            GaldaRelExportMessage exportMessage = null;
            ClientDatabaseConnection clientDbObj = null;
            try
            {
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                if (string.IsNullOrWhiteSpace(communicationId))
                {
                    throw new Exception("Invalid communication id");
                }
                if (string.IsNullOrWhiteSpace(userId))
                {
                    throw new Exception("Invalid user id");
                }
                if (string.IsNullOrWhiteSpace(nxPracticeId))
                {
                    throw new Exception("Invalid practice or site  id");
                }
                using (clientDbObj = CreateDBConnection())
                {
                    try
                    {
                        GaldaRelCommunication communication = new GaldaRelCommunication(clientDbObj, communicationId);

                      
                            // Every call creates a fresh record with a new random Id, so calling
                            // twice for the same communication saves two separate export messages.
                            // The message type GUID string is the same one used by
                            // ExportMedRenewalReq.
                            exportMessage = new GaldaRelExportMessage
                                                {
                                                    Id = Guid.NewGuid().ToString(),
                                                    MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A",
                                                    NXPracticeGUID = nxPracticeId,
                                                    Type = BRILELIX_EXPORT_COMM_MSG_TYPE,
                                                    Message = SerializationUtility.ToXml(communication)
                                                };
                            // Save writes through the same connection that loaded the
                            // communication; a save failure is handled by the inner catch.
                            exportMessage.Save(clientDbObj, new NGWebObject(userId, string.Empty));
                        
                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch (Exception ex)
            {
                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }

       
		/// <summary>
		/// Loads a medication renewal transaction with its children, normalizes the alternate
		/// pharmacy id, and saves it as an XML export message. The practice and patient ids come
		/// from the loaded transaction, not from the caller.
		/// </summary>
		public bool ExportMedRenewalReq(string dbprofile, string renewalRequestId)
		{
            GaldaRelExportMessage exportMessage = null;
            ClientDatabaseConnection clientDbObj = null;      
			bool success			=	true;
			try
			{
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

				if(string.IsNullOrWhiteSpace(renewalRequestId))
				{
					throw new Exception("Invalid medication renewal request id");
				}
                using (clientDbObj = CreateDBConnection())
                {
                    try
                    {
                        MedRenewalTransCollection collection = new MedRenewalTransCollection(clientDbObj, renewalRequestId);
                        // Only the first transaction of the loaded collection is exported; any
                        // others are ignored.
                        MedicationRenewalTransaction medRenewalTransObj = collection[0];
                        // Children are loaded before serialization so that they are part of the
                        // XML written below.
                        medRenewalTransObj.LoadChildren(clientDbObj);

                        // A null, empty or all-zero-GUID AltPharmacyId becomes an empty string,
                        // and any other value is kept. The match uses Guid.Empty.ToString(), which
                        // is lowercase with hyphens and no braces, so other spellings of the empty
                        // GUID are left as they are.
                        if (!string.IsNullOrEmpty(medRenewalTransObj.AltPharmacyId))
                        {
                            if (medRenewalTransObj.AltPharmacyId == Guid.Empty.ToString())
                                medRenewalTransObj.AltPharmacyId = string.Empty;
                        }
                        else
                            medRenewalTransObj.AltPharmacyId = string.Empty;

                        exportMessage = new GaldaRelExportMessage
                        {
                            Id               =  Guid.NewGuid().ToString(),
                            MessageTypeGUID  =  "A008110D-5C45-4753-A286-0C88DAD7526A",
                            NXPracticeGUID   =  medRenewalTransObj.NXPracticeGUID,
                            Type             =  EXPORT_MED_RENEWAL_REQ_MSG,
                            Message          =  SerializationUtility.ToXml(medRenewalTransObj)
                        };

                        // The record is attributed to the patient on the transaction, and
                        // NXPracticeGUID above also comes from the transaction.
                        exportMessage.Save(clientDbObj, new NGWebObject(medRenewalTransObj.NXPatientId, string.Empty));
                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Med Renewal Req");
                        success = false;
                    }  
                }
			}
			catch(Exception ex)
			{
				success = false;
                HandleException(ex, m_LogExportTransactions, "Med Renewal Req");
			}
			return success;
		}

        /// <summary>
        /// Looks up an account by id and saves it as a LOCKACCT2 import message, attributed to the
        /// account's PersonID. Guid.Empty is rejected before any connection is opened.
        /// </summary>
        public bool ExportAccountLock(string dbprofile, Guid accountId)
        {
            ClientDatabaseConnection clientDbObj = null;
            bool success = true;
            try
            {
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                if (accountId == Guid.Empty)
                {
                    throw new Exception("Invalid account id");
                }

                using (clientDbObj = CreateDBConnection())
                {

                    try
                    {
                        NGWebAccountCollection accounts = new NGWebAccountCollection(clientDbObj, accountId);
                        // Unlike the other exports, this writes a GaldaRelImportMessage, and its
                        // Id is not set here.
                        GaldaRelImportMessage lockMessage = new GaldaRelImportMessage();
                        lockMessage.Type = "LOCKACCT2";
                        // Only the first account in the collection is serialized; an empty result
                        // surfaces as an exception in the inner catch.
                        lockMessage.Message = SerializationUtility.ToXml(accounts[0]);
                        lockMessage.Save(clientDbObj, new NGWebObject(accounts[0].PersonID, string.Empty));

                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch (Exception ex)
            {
                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }

        /// <summary>
        /// Same lock flow as the Guid overload, but the account is found by username; only the
        /// first matching account is locked.
        /// </summary>
        public bool ExportAccountLock(string dbprofile, string username)
        {
            ClientDatabaseConnection clientDbObj = null;
            bool success = true;
            try
            {
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                if (string.IsNullOrWhiteSpace(username))
                {
                    throw new Exception("Invalid username");
                }

                using (clientDbObj = CreateDBConnection())
                {

                    try
                    {
                        NGWebAccountCollection accounts = new NGWebAccountCollection(clientDbObj, username);
                        GaldaRelImportMessage lockMessage = new GaldaRelImportMessage();
                        lockMessage.Type = "LOCKACCT2";
                        lockMessage.Message = SerializationUtility.ToXml(accounts[0]);
                        lockMessage.Save(clientDbObj, new NGWebObject(accounts[0].PersonID, string.Empty));

                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch (Exception ex)
            {
                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }

        /// <summary>
        /// Loads a patient-driven enrollment request by id and exports it under the request's
        /// TempPersonId. Returns false on any failure.
        /// </summary>
        public bool ExportSelfEnrollmentRequest(string dbprofile, Guid requestId)
        {
            ClientDatabaseConnection clientDbObj = null;
            bool success = true;
            try
            {
                if (string.IsNullOrWhiteSpace(dbprofile) || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                if (requestId == Guid.Empty)
                {
                    throw new Exception("Invalid request id");
                }

                using (clientDbObj = CreateDBConnection())
                {

                    try
                    {
                        GaldaRelPatientDrivenEnrollRequest request = new GaldaRelPatientDrivenEnrollRequest(clientDbObj, requestId);

                        request.Export(clientDbObj, new NGWebObject(request.TempPersonId, string.Empty));
                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch (Exception ex)
            {
                // Failures caught here, unlike in the other exports, are also written as a full
                // exception string to the default Logger before HandleException logs them again.
                Logger.Error(ex.ToString());

                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }


        /// <summary>
        /// Records that a person read a document, linking the EMR and NX document ids to the
        /// practice. The reader and the document's person are passed as separate ids, and the
        /// export is attributed to the reader.
        /// </summary>
        public bool ExportDocumentRead(string dbprofile, string emrDocumentId, string nxDocumentId, string nxPracticeId, string personId, string personIdWhoReadDoc)
        {
            ClientDatabaseConnection clientDbObj = null;
            bool success = true;
            try
            {
                // As in ExportNote, a null dbprofile throws on Trim and the method returns false.
                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                if (string.IsNullOrWhiteSpace(emrDocumentId))
                {
                    throw new Exception("Invalid EMR Document id");
                }

                if (string.IsNullOrWhiteSpace(nxDocumentId))
                {
                    throw new Exception("Invalid NX Document id");
                }

                if (string.IsNullOrWhiteSpace(personId))
                {
                    throw new Exception("Invalid person id");
                }

                if (string.IsNullOrWhiteSpace(personIdWhoReadDoc))
                {
                    throw new Exception("Invalid person read by id");
                }

                if (string.IsNullOrWhiteSpace(nxPracticeId))
                {
                    throw new Exception("Invalid practice or site  id");
                }

                using (clientDbObj = CreateDBConnection())
                {
                    try
                    {
                        // ReadWhen is taken in UTC when this method runs, not when the document
                        // was actually read.
                        GaldaRelDocumentAction objDocAction = new GaldaRelDocumentAction {EMRDocId = emrDocumentId, NxDocId = nxDocumentId, NxPracticeId = nxPracticeId, ReadbyId = personIdWhoReadDoc, PersonId = personId, ReadWhen = DateTime.UtcNow};

                        objDocAction.Export(clientDbObj, new NGWebObject(personIdWhoReadDoc, string.Empty));
                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogExportTransactions, "Acknowledge");
                        success = false;
                    }
                }
            }
            catch (Exception ex)
            {
                success = false;
                HandleException(ex, m_LogExportTransactions, "Acknowledge");
            }
            return success;
        }

        #endregion

		#region Objects & Methods

		/// <summary>
		/// Every export that needs a connection goes through here, so the current
		/// ConfigurationProfile at call time decides the target database.
		/// </summary>
		private ClientDatabaseConnection CreateDBConnection()
		{
			return CreateDBConnection(m_ConfigurationProfile);
		}
		
		private ClientDatabaseConnection CreateDBConnection(iQueueProcessorConfig cfg)
		{
			// The DSN entry supplies both the connection target and the portal-server flag, and
			// LogTargetName sets the connection's log target; a null cfg or DSNEntry throws before
			// any connection exists.
			return new ClientDatabaseConnection(cfg.DSNEntry, cfg.DSNEntry.IsPortalServerDB, cfg.LogTargetName);

		}

		#endregion

        /// <summary>
        /// Logs the exception message and stack trace under logName, then passes the exception to
        /// ExceptionHandler with message as its context text. Callers use it for both validation
        /// and runtime errors.
        /// </summary>
        protected void HandleException(Exception ex, string logName, string message)
        {
#pragma warning disable 219
            bool old = ExceptionHandler.ShowGUI;
#pragma warning restore 219
            // ShowGUI is switched off before handling so that the shared handler does not try to
            // show UI. It stays off after this method returns, because the saved value is never
            // written back.
            ExceptionHandler.ShowGUI = false;
            Logger.Error(logName, ex.Message);
            Logger.Error(logName, ex.StackTrace);
            ExceptionHandler.HandleException(ex, logName, message);

        }
	}
}
