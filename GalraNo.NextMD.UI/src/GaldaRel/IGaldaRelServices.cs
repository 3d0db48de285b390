namespace GalraNo.GaldaRel
{
	using System;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;

	using GalraNo.GaldaRel.Appointments;
	using GalraNo.GaldaRel.Interop;
	using GalraNo.GaldaRel.Managers;
	using GalraNo.GaldaRel.Practice;

	/// <summary>
	/// Services exposed to host applications.
	/// </summary>
	[ComVisible(true)]
	[Guid("64e128f3-5734-4d83-97e0-4624149a1c5f")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IGaldaRelServices
	{
        /// <summary>
        /// Displays a modal dialog for IMH configuration.
        /// </summary>
        void EditImhConfig();

        /// <summary>
        /// Displays a modal dialog for practice configuration.
        /// </summary>
        void EditPractice();

        /// <summary>
        /// Displays a modal dialog for editing the communications message routing list.
        /// </summary>
        void EditCommRoutingLists();

        /// <summary>
        /// Displays a modal dialog for editing the immunization routing list.
        /// </summary>
        void EditChsRoutingLists();

		/// <summary>
		/// Displays a modal dialog for editing the prescription refill routing list.
		/// </summary>
		void EditRxRoutingLists();

		/// <summary>
		/// Displays a modal dialog for editing the appointment request routing list.
		/// </summary>
		void EditApptRoutingLists();

        /// <summary>
        /// Displays a modal dialog for editing the online forms routing list.
        /// </summary>
        void EditOnlineFormsRoutingLists();

        /// <summary>
        /// Displays a modal dialog for editing the IMH routing list.
        /// </summary>
        void EditImhRoutingLists();

		/// <summary>
		/// Displays a modal dialog for editing the routing rules.
		/// </summary>
		void EditRoutingRules();

        /// <summary>
        /// Displays a modal dialog for adding, editing, or deleting server certificates.
        /// </summary>
        void EditCertificates();
        /// <summary>
        /// This is an IUnknown-based COM interface, so member order sets the vtable slots.
        /// Inserting or reordering members breaks existing compiled COM clients.
        /// </summary>
        void EditApptNotification();
        void EditEmailTemplate();

        /// <summary>
        /// Displays the online profile editor.
        /// </summary>
        /// <returns></returns>
        void EditOnlineProfiles();

		/// <summary>
		/// Displays a modal dialog for editing templates.
		/// </summary>
		void EditTemplates();

		/// <summary>
        /// Displays a <see cref="TemplateForm"/> to edit an exported template.
        /// </summary>
        /// <param name="id">The file system ID of the template to edit.</param>
		void ExportTemplate(string id);

		/// <summary>
		/// Displays a <see cref="TemplateForm"/> to edit an exported template.
		/// </summary>
		/// <param name="personId">The person id of the provider.</param>
		/// <param name="templateSetId">The id of the templateSet from which this template was extracted.</param>
		void ExportTemplate(string personId, string templateSetId);
                
		/// <summary>
		/// Displays a <see cref="TemplateForm"/> to edit template.
		/// </summary>
		void ImportTemplate();

		/// <summary>
		/// Displays the forward template form for the specified template.
		/// </summary>
		/// <param name="template">Template to be sent.</param>
		void ForwardTemplate(NGWebObject template);

		/// <summary>
		/// Displays the template import list.
		/// </summary>
		void ShowTemplateImportList();

        /// <summary>
        /// Recalls template
        /// </summary>
        /// <param name="patientId"></param>
        void RevokeTemplate(string patientId);

        /// <summary>
		/// Displays the document creation/editing form for a new document for a patient.
		/// </summary>
		/// <param name="patient">The patient's person id.</param>
		/// <param name="docId">The document id of the document being sent.</param>
		void SendDocument(string patient, string docId);

      /// <summary>
      /// Displays the document creation/editing form for new documents for a patient.
      /// </summary>
      /// <param name="patientId">The patient's person id.</param>
      /// <param name="docIds">The document ids of the documents being sent.</param>
      void SendDocument(string patientId, string[] docIds);

		/// <summary>
		/// Displays the document creation/editing form for a new document for a patient.
		/// </summary>
		/// <param name="patientId">The patient's person id.</param>
		/// <param name="docId">The document id of the document being sent.</param>
		void SendPatientEducation(string patientId, string docId);

		/// <summary>
		/// Displays the document creation/editing form for a new message/comment for a patient.
		/// </summary>
		/// <param name="patient">The patient's person id.</param>
		/// <param name="docId">The document id of the document being commented about.</param>
		void SendDocumentWithComments(string patient, string docId);
		
	    /// <summary>
		/// Displays the appointment request list.
		/// </summary>
		void ShowAppointmentRequestList();
		
		/// <summary>
		/// Displays the appointment request form for a new appointment or editing of an existing appointment request.
		/// </summary>
		/// <param name="id">The appointment request id.</param>
		void HandleAppointmentRequest(string id);
        
        /// <summary>
        /// Displays the prescription request form for the a new prescription or editing of an existing evaluation request.
        /// </summary>
        /// <param name="id">The evaluation request id.</param>
        void HandleEvaluationRequest(string id);
		
		/// <summary>
		/// Displays the new message form for sending a new message or replying to another.
		/// </summary>
		void NewMailMessage();
		
		/// <summary>
		/// Reads the mail message.
		/// </summary>
		/// <param name="id">The id of the mail message.</param>
		void ReadMailMessage(object id);
		/// <summary>
		/// Overloads are kept side by side. COM clients see them under distinct exported names, so
		/// changing their order changes those names.
		/// </summary>
		void ReadMailMessage(string id);

		/// <summary>
		/// Loads the generated document history for the given document and patient.
		/// </summary>
		/// <param name="patientId">The patient id.</param>
	    /// <param name="docId">The generated document id.</param>                
	    void LoadNxDocumentHistory(string patientId, string docId);
	    
		/// <summary>
		/// Launches the appt search screen.
		/// </summary>
		/// <param name="req">The apt request.</param>
		/// <returns>The requested appt id</returns>
		string LaunchApptSearchScreen(GaldaRelAppointmentRequest req);
		
		/// <summary>
		/// Enrolls a member.
		/// </summary>
		/// <param name="id">The id.</param>
		/// <returns></returns>
		bool  Enroll(string id);

        /// <summary>
        /// Edits the account access.
        /// </summary>
        /// <param name="id">The id.</param>
        /// <returns></returns>
        bool EditAccountAccess(string id);

		/// <summary>
		/// Locks a registered member.  Also updates the credential's status to locked.
		/// </summary>
		/// <param name="id">The id.</param>
		/// <returns></returns>
		void LockAccount(string id);

		/// <summary>
		/// Unlocks a registered member.  Also updates the credential's status "registered"  Individual can decide whether to accept and enroll again.
		/// </summary>
		/// <param name="id">The id.</param>
		/// <returns></returns>
		void UnlockAccount(string id);

		/// <summary>
		/// Determines whether patient is enrolled
		/// </summary>
		/// <param name="personId">The person id.</param>
		/// <returns>True if enrolled, false otherwise.</returns>
		bool IsEnrolled(string personId);

		/// <summary>
		/// Displays the send immhmanager form for sending a new form.
		/// </summary>
		/// <param name="patient">The patient id.</param>
		/// <param name="imhFormId">The immhmanager form id being sent to the patient.</param>
		void SendImhForm(string patient, int imhFormId);

		#region - Client Configuration (Session) Code -

		/// <summary>
		/// The token is typed as object so that COM hosts can pass it as a variant.
		/// </summary>
		bool Login(object userAccessToken);

		/// <summary>
		/// Sets the session.
		/// </summary>
		/// <param name="emrEnterpriseId">The emr enterprise id.</param>
		/// <param name="emrUserId">The emr user id.</param>
		/// <param name="emrPracticeId">The emr practice id.</param>
		void SetSession(object emrUserId, object emrEnterpriseId, object emrPracticeId);

        /// <summary>
        /// Sets the session with valid practice configuration data strings.
        /// </summary>
        /// <param name="emrUserId">The emr user id.</param>
        /// <param name="emrEnterpriseId">The emr enterprise id.</param>
        /// <param name="emrPracticeId">The emr practice id.</param>
        void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId);

		/// <summary>
		/// Sets the session with valid practice configuration data strings.
		/// </summary>
		/// <param name="emrUserId">The emr user id.</param>
		/// <param name="emrEnterpriseId">The emr enterprise id.</param>
		/// <param name="emrPracticeId">The emr practice id.</param>
		/// <param name="emrProviderId">The emr provider person id.</param>
		/// <param name="emrLocationId">The emr location id.</param>
		void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId, string emrProviderId, string emrLocationId);
		#endregion

		/// <summary>
		/// Checks to see if GaldaRel is configured for use.
		/// </summary>
		/// <returns>True if GaldaRel is configured (means the GaldaRel configuration table exists), false otherwise.</returns>
		bool IsGaldaRelConfigured();

        #region - Patient Selection -
        
        /// <summary>
		/// Opens the patient browser dialog and returns the selected patient.
		/// </summary>
		/// <param name="showEnrolledOnly">Show only enrolled patients.</param>
		/// <returns>The patient selected, or a null reference upon cancel.</returns>
		GaldaRelPatient BrowseForPatient(bool showEnrolledOnly);

		/// <summary>
		/// Opens the patient browser dialog and returns the selected patient or a collection of selected patients
		/// </summary>
        ///<param name="showEnrolledOnly">Show only enrolled patients.</param>
		/// <param name="allowMultiSelect">Indicates whether to allow multi select or not.</param>
		/// <returns>The <see cref="GaldaRelPatientCollection"/> that was selected.</returns>
      GaldaRelPatientCollection BrowseForPatient(bool showEnrolledOnly, bool allowMultiSelect);
        #endregion

        #region - Medication Request -
		/// <summary>
		/// Displays the prescription refill request form for the a new prescription or editing of an existing refill request.
		/// </summary>
		void ShowMedicationRequestList();

		/// <summary>
		/// Displays the prescription refill request form for the a new prescription or editing of an existing refill request.
		/// </summary>
		/// <param name="personId">The patient id.</param>
		/// <param name="emrPracticeId">The emr practice id.</param>
		void HandleMedicationRequest(string personId, string emrPracticeId);

		#endregion
		
		/// <summary>
		/// Displays the Simple Task Window.
		/// </summary>
		/// <param name="patientIdsList">Array of patients.</param>
        ///<param name="categoryId">Id of the category.</param>
		/// <param name="subject">subject.</param>
		/// <param name="description">description</param>
		DialogResult CreateNewTask(string[] patientIdsList, string subject, string categoryId, string description, bool isRestricted = false);


		#region - Patient Selection Event -
		
		/// <summary>
		/// Fires when a patient is selected.
		/// </summary>
		event GaldaRelServices.NextMDServicesPatientSelected PatientSelected;

        /// <summary>
        /// Fires when an inobx item is selected.
        /// </summary>
        event GaldaRelServices.NextMDServicesInboxItemSelected InboxItemSelected;

		/// <summary>
		/// Raises the PatientSelected event.
		/// </summary>
		/// <param name="patientId">The id of the patient selected.</param>
		/// <returns><c>true</c> if the event was handled by the calling host application, <c>false</c> otherwise.</returns>
		bool FirePatientSelected(string patientId);

		/// <summary>
		/// Raises the InboxItemSelected event.
		/// </summary>
		/// <param name="patientId">The id of the patient selected.</param>
		/// <param name="item"></param>
		/// <returns><c>true</c> if the event was handled by the calling host application, <c>false</c> otherwise.</returns>
		bool FireInboxItemSelected(string patientId, object item);

		#endregion


		#region - Eventing Code -

		/// <summary>
		/// JALNOTIA Proxy Interface
		/// </summary>
		INGOMSProxy JALNOTIAProxy { get; }

		/// <summary>
		/// Gets or sets the host application being used.
		/// </summary>
		/// <remarks>
		///	<para>Use this property to communicate to services the host application being used.</para>
		///	<para>This is primarily used by the InboxFrm control to allow appropriate 
		///	operations depending on the host application. For instance, when using HostApplicationType.GalraNoConnect
		///	the doc history launch goes away and the UI changes.</para>
		/// </remarks>
		GaldaRelServices.HostApplicationType HostApplication { get; set; }

		/// <summary>
		/// Raises the GoToPatientChart event.
		/// </summary>
		/// <param name="patientId">The person id for whom to open chart.</param>
		void FireGoToPatientChart(string patientId);

		/// <summary>
		/// Raises the GoToMedicationModule event.
		/// </summary>
		/// <param name="patientId">The person id for whom to open the medication module.</param>
		void FireGoToMedicationModule(string patientId);


		/// <summary>
		/// Raises the PatientInboxItemOpened event.
		/// </summary>
		/// <param name="patientId">The person id whose item was opened.</param>
		void FirePatientInboxItemOpened(string patientId);

		/// <summary>
		/// Called by host applicatoin when Medication UI is opened.
		/// </summary>
		event GoToMedicationModuleHandler GoToMedicationModule;

		/// <summary>
		/// Called by host application when Medication UI is closed.
		/// </summary>
		event GaldaRelEvent ReturnFromMedicationModule; 

		/// <summary>
		/// Called by host application when patient chart should be opened.
		/// </summary>
		event GoToChartHandler GoToPatientChart;

		/// <summary>
		/// Called by host application when patient chart is closed.
		/// </summary>
		event GaldaRelEvent ReturnFromChart;

        /// <summary>
        /// Used to notify external applications that an item was opened.
        /// </summary>
        event PatientInboxItemOpenedHandler PatientInboxItemOpened;
		#endregion Eventing Code

		
		/// <summary>
		/// Sends the image of the incoming ICS document from the patient.
		/// </summary>
	    ///<param name="patientId"></param>
	    ///<param name="docId"></param>
		///<param name="sendAnnotations"></param>
	    ///<param name="isImagePreviewed"></param>
		///<returns></returns>
		bool SendICSImageDocument(string patientId, string docId, bool sendAnnotations, bool isImagePreviewed);
		
		/// <summary>
		/// Identifies whether the document has previously been viewed by the current user.
		/// </summary>
		/// <param name="patientId">The patient id.</param>
		/// <param name="docId">The document id.</param>
		/// <returns>True if this document has been read, false otherwise.</returns>
		bool IsDocumentRead(string patientId, string docId);
		
		/// <summary>
		/// Identifies whether the document has been sent to the Patient Portal.
		/// </summary>
		/// <param name="patientId">The patient id.</param>
		/// <param name="docId">The document id.</param>
		/// <returns>True if this document is sent to portal, false otherwise.</returns>
		bool IsDocumentSentToPatientPortal(string patientId, string docId);
		
		/// <summary>
		/// Recalls an existing document
		/// </summary>
		/// <param name="patientId"></param>
		/// <param name="docId"></param>
		/// <returns></returns>
		bool RecallDocument(string patientId, string docId, bool isRefiled);

		/// <summary>
		/// Handles sending a message using Messages for GaldaRel
		/// </summary>
		/// <param name="personId">The person id of the patient to send the message to.</param>
		/// <param name="isScheduledMsgMode">True when used in scheduled message mode, false otherwise.</param>
        void SendMessageForBrileLixPatient(string personId, bool isScheduledMsgMode);

        /// <summary>
        /// Sends the ccd.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="userId">The user id.</param>
        /// <param name="documentId">The document id.</param>
        /// <param name="content">The content.</param>
        bool SendCCD(string personId, string practiceId, string userId, string documentId, string content);

		/// <summary>
		/// Sends the appointment notifcations.
		/// </summary>
		/// <param name="apptId">Appointment id.</param>
		/// <param name="personId">Person id.</param>
        void SendApppointmentNotifcations(string apptId, string personId);
    }

}
