using System;
using System.Collections.Specialized;


namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Summary description for Session.
	/// </summary>
    [Serializable]
    public class Session : IDisposable
	{
		#region Private fields

		/// <summary>
		/// 0 is the "not logged on" value tested by IsLoggedOn. Logon sets it to a real handle and
		/// a successful Logoff resets it to 0.
		/// </summary>
		private int m_EngineHandle = 0;

		// patient info
		private Patient m_Patient = new Patient();

		// private vars
		private System.Collections.ArrayList m_currentQuestions = null;

		// provider info
		private QuestionWeb.Provider m_provider = new QuestionWeb.Provider();
		private string m_employerName = "";

		private string m_specialtyFilter = "";

		/// <summary>
		/// When true, Dispose and the finalizer log the session off. Set it to false to keep the
		/// engine session alive after this object is disposed, for example when the handle is
		/// handed to another Session through SetSessionHandle.
		/// </summary>
		private bool m_autoLogoff = true;

		#endregion Private fields

		#region Public Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="Session" /> class.
		/// </summary>
		public Session()
		{
		}

		#endregion Public Constructors

		#region Public Methods

		/// <summary>
		/// Adds the complaint patient input.
		/// </summary>
		/// <param name="complaint">The complaint.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool AddComplaintPatientInput(string complaint, ref Status status)
		{
			bool retVal = true; 

			//	lookup the NLQ complaint (get IDs)
			System.Collections.ArrayList complaintIds = new System.Collections.ArrayList();
			System.Collections.Specialized.StringCollection screeningNames = new System.Collections.Specialized.StringCollection();
			System.Collections.Specialized.StringCollection screeningIDs = new System.Collections.Specialized.StringCollection();

			retVal = QWebAPI.NLQLookup(m_EngineHandle, complaint, ref complaintIds, 
				ref screeningNames, ref screeningIDs, ref status);

			// If the lookup finds nothing, the loop does not run and the lookup's result is
			// returned.
			if (retVal)
			{
				//	Then call AddComplaint for each ID
				for(int ndx=0; ndx < complaintIds.Count; ndx++)
				{
					retVal = QWebAPI.AddComplaint(m_EngineHandle, 
						(int)complaintIds[ndx], 
						screeningNames[ndx],
						"",	
						ref status);
				}
			}

			return retVal;
		}
        
		/// <summary>
		/// Adds the name of the complaint screening.
		/// </summary>
		/// <param name="complaint">The complaint.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool AddComplaintScreeningName(string complaint, ref Status status)
		{
			bool retVal = true; 

			//	lookup the NLQ complaint (get IDs)
			System.Collections.ArrayList complaintIds = new System.Collections.ArrayList();
			System.Collections.Specialized.StringCollection screeningNames = new System.Collections.Specialized.StringCollection();
			System.Collections.Specialized.StringCollection screeningIDs = new System.Collections.Specialized.StringCollection();

			retVal = QWebAPI.NLQLookup(	m_EngineHandle, 
										complaint, 
										ref complaintIds, 
										ref screeningNames, 
										ref screeningIDs, 
										ref status );

			if (retVal)
			{
				//	Then call AddComplaint for each ID
				for(int ndx=0; ndx < complaintIds.Count; ndx++)
				{
					retVal = QWebAPI.AddComplaint(m_EngineHandle, 
						(int)complaintIds[ndx], 
						"",
						screeningNames[ndx],
						ref status);
				}
			}

			return retVal;
		}

		/// <summary>
		/// Gets or sets a value indicating whether [auto logoff].
		/// </summary>
		/// <value><c>true</c> if [auto logoff]; otherwise, <c>false</c>.</value>
		public bool AutoLogoff
		{
			get { return m_autoLogoff; }
			set { m_autoLogoff = value; }
		}

		/// <summary>
		/// Determines whether this instance [can undo process answers] the specified status.
		/// </summary>
		/// <param name="status">The status.</param>
		/// <returns>
		/// 	<c>true</c> if this instance [can undo process answers] the specified status; otherwise, <c>false</c>.
		/// </returns>
		public bool CanUndoProcessAnswers(ref Status status)
		{
			bool retVal = true; 

			retVal = QWebAPI.CanUndoProcessAnswers(m_EngineHandle, ref status);

			return retVal;
		}

        /// <summary>
        /// Changes the patient answer.
        /// </summary>
        /// <param name="questionToAnswer">The question to answer.</param>
        /// <param name="patientAnswer">The patient answer.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool ChangePatientAnswer(QuestionWeb.Question questionToAnswer,
												QuestionWeb.Answer patientAnswer,
												ref Status status)
		{
			// change to answer by calling engine's ChangeAnswer
			bool retVal = 
				QWebAPI.ChangeAnswer(m_EngineHandle, questionToAnswer.Id, patientAnswer.Id, ref status);

			return retVal;
		}

		/// <summary>
		/// Changes the patient answer.
		/// </summary>
		/// <param name="questionId">The question id.</param>
		/// <param name="answerId">The answer id.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool ChangePatientAnswer(int questionId, int answerId, ref Status status)
		{
			// change to answer by calling engine's ChangeAnswer
			bool retVal = 
				QWebAPI.ChangeAnswer(m_EngineHandle, questionId, answerId, ref status);

			return retVal;
		}

        /// <summary>
        /// Creates the report.
        /// </summary>
        /// <param name="template">The template.</param>
        /// <param name="outputFilename">The output filename.</param>
        /// <param name="report">The report.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool CreateReport(	ReportTemplate template, 
									string outputFilename,
									ref string report,
									ref Status status)
		{
			bool retVal = true;

			retVal = QWebAPI.CreateReport(	m_EngineHandle,
											null,
											template.ToReportTemplateString(),
											outputFilename,
											ref report, 
											ref status);
			
			return retVal;
		}

        /// <summary>
        /// Creates the report.
        /// </summary>
        /// <param name="screeningData">The screening data.</param>
        /// <param name="template">The template.</param>
        /// <param name="outputFilename">The output filename.</param>
        /// <param name="report">The report.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool CreateReport(	byte[] screeningData,
									ReportTemplate template, 
									string outputFilename,
									ref string report,
									ref Status status)
		{
			// This overload returns false with error code 101 instead of calling the engine when
			// no session is open.
			bool retVal = true;

			// see if we're logged on
			if (IsLoggedOn())
			{
				retVal = QWebAPI.CreateReport(	m_EngineHandle,
												screeningData,
												template.ToReportTemplateString(),
												outputFilename,
												ref report, 
												ref status);
			}
			else
			{
				retVal = false;
				status.ErrorCode = 101;
				status.ErrorDescription = "Invalid session handle. Please call Logon first.";
			}

			return retVal;
		}

		/// <summary>
		/// Gets the current questions.
		/// </summary>
		public void GetCurrentQuestions()
		{
			m_currentQuestions = new System.Collections.ArrayList();
			Status status = new Status();
			System.Collections.ArrayList ids = new System.Collections.ArrayList();
			bool retVal = QWebAPI.GetCurrentQuestionIds(m_EngineHandle, ref ids, ref status);
			if (retVal)
			{
				//	Then call GetQuestionInfo for each ID
				for(int ndx=0; ndx < ids.Count; ndx++)
				{
                    Question build_question = new Question();
					retVal = QWebAPI.GetQuestionInfo(	m_EngineHandle, 
														(int)ids[ndx], 
														ref build_question, 
														ref status);
					if (retVal)
					{
                        m_currentQuestions.Add(build_question);
					}
				}
			}
		}

        /// <summary>
        /// Retrieves the current session handle.
        /// </summary>
        /// <returns></returns>
        public int GetSessionHandle()
        {
            return m_EngineHandle;
        }
        
		/// <summary>
		/// Gets the medical specialties.
		/// </summary>
		/// <param name="specialties">The specialties.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool GetMedicalSpecialties(ref MedicalSpecialtyCollection specialties,
										  ref Status status)
		{
            // The collection is cleared before the engine fills it, so the results are never
            // appended to earlier contents.
            specialties.Clear();
			
            bool retVal = 
				QWebAPI.GetMedicalSpecialties(	m_EngineHandle, 
												ref specialties,
												ref status);

			return retVal;
		}

		/// <summary>
		/// Gets the next questions.
		/// </summary>
		private void GetNextQuestions()
		{
			if (m_currentQuestions != null)
			{
				return;
			}

			m_currentQuestions = new System.Collections.ArrayList();
			Status status = new Status();
			System.Collections.ArrayList ids = new System.Collections.ArrayList();
			bool retVal = QWebAPI.GetNextQuestionIds(m_EngineHandle, ref ids, ref status);
			if (retVal)
			{
				//	Then call GetQuestionInfo for each ID
				for(int ndx=0; ndx < ids.Count; ndx++)
				{
                    Question build_question = new Question();
					retVal = QWebAPI.GetQuestionInfo(	m_EngineHandle, 
														(int)ids[ndx], 
														ref build_question, 
														ref status);
					if (retVal)
					{
                        m_currentQuestions.Add(build_question);
					}
				}
			}
		}


        /// <summary>
        /// Gets the question.
        /// </summary>
        /// <param name="questionIndex">Index of the question.</param>
        /// <returns></returns>
        public Question GetQuestion(int questionIndex)
		{
			if (m_currentQuestions == null)
			{
                return null;
			}

			if ((questionIndex < 0) || (questionIndex >= m_currentQuestions.Count))
			{
                return null;
			}

            return (Question)m_currentQuestions[questionIndex];
		}

        /// <summary>
        /// Gets the question categories.
        /// </summary>
        /// <param name="categoryItems">The category items.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool GetQuestionCategories(ref QuestionCategoryCollection categoryItems,
													ref Status status)
		{
			categoryItems.Clear();
			
            bool retVal = QWebAPI.GetQuestionCategories(	m_EngineHandle, 
															ref categoryItems,
															ref status);

			return retVal;
		}

        /// <summary>
        /// Gets the question category settings.
        /// </summary>
        /// <param name="settings">The settings.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool GetQuestionCategorySettings(ref string settings,
												ref Status status)
		{
            bool retVal = QWebAPI.GetQuestionCategorySettings(	m_EngineHandle, 
																ref settings,
																ref status);

			return retVal;
		}

        /// <summary>
        /// Gets the question done at index.
        /// </summary>
        /// <param name="questionIndex">Index of the question.</param>
        /// <returns></returns>
        public Question GetQuestionDoneAt(int questionIndex)
		{
			Question retQuestion = null;
			Status status = new Status();
			int newQuestionId = 0;

			bool retVal = QWebAPI.GetQuestionDoneAt(m_EngineHandle, questionIndex, ref newQuestionId, ref status);
			if (retVal)
			{
				retQuestion = new Question();
                retVal = QWebAPI.GetQuestionInfo(m_EngineHandle, newQuestionId, ref retQuestion, ref status);
				if (retVal)
				{
					// lookup patient answer
					int answerId = 0;
					retVal = QWebAPI.LookupAnswer(m_EngineHandle, newQuestionId, ref answerId, ref status);
					if (retVal)
					{
						Answer answer = retQuestion.FindAnswer(answerId);
						retQuestion.CurrentPatientAnswer = answer;
					}
					else 
					{
						retQuestion = null;
					}

					// lookup original answer
					retVal = QWebAPI.LookupAnswerOriginal(m_EngineHandle, newQuestionId, ref answerId, ref status);
					if (retVal && retQuestion != null)
					{
						Answer answer = retQuestion.FindAnswer(answerId);
						retQuestion.OriginalPatientAnswer = answer;
					}
					else 
					{
						retQuestion = null;
					}
				}
				else 
				{
					retQuestion = null;
				}

			}
	
			return retQuestion;
		}

        /// <summary>
        /// Gets the questions done count.
        /// </summary>
        /// <param name="questionsDone">The questions done.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool GetQuestionsDoneCount(ref int questionsDone,
											  ref Status status)
		{
            // Reset to 0 so that the caller does not keep a stale value if the engine leaves the
            // argument untouched.
            questionsDone = 0;

			bool retVal = QWebAPI.GetQuestionsDoneCount(	m_EngineHandle, 
															ref questionsDone, 
															ref status);

			return retVal;
		}

        /// <summary>
        /// Gets the screening data.
        /// </summary>
        /// <param name="screeningData">The screening data.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool GetScreeningData(ref byte[] screeningData,
            ref Status status)
        {
            bool retVal = 
                QWebAPI.GetScreeningData(m_EngineHandle, 
                ref screeningData,
                ref status);

            return retVal;
        }

		/// <summary>
		/// Gets the state of the screening.
		/// </summary>
		/// <param name="screeningState">State of the screening.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool GetScreeningState(ref byte[] screeningState,
									  ref Status status)
		{
			bool retVal = 
				QWebAPI.GetScreeningState(	m_EngineHandle, 
											ref screeningState,
											ref status);

			return retVal;
		}

        /// <summary>
        /// Gets the TOC patient.
        /// </summary>
        /// <param name="tocItems">The toc items.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
		public bool GetTOCPatient(ref TOCItemCollection tocItems, ref Status status)
		{
            tocItems.Clear();
			
            bool retVal = 
				QWebAPI.GetTOCItems(	m_EngineHandle, 
										QWebAPI.TOCType.PATIENT,
										ref tocItems, 
										ref status);

			return retVal;
		}

        /// <summary>
        /// Gets the TOC provider.
        /// </summary>
        /// <param name="tocItems">The toc items.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
		public bool GetTOCProvider(	ref TOCItemCollection tocItems, 
									ref Status status)
		{
            tocItems.Clear();
			
            bool retVal = QWebAPI.GetTOCItems(	m_EngineHandle, 
												QWebAPI.TOCType.PROVIDER,
												ref tocItems,
												ref status);

			return retVal;
		}

        /// <summary>
        /// Gets or sets the handle.
        /// </summary>
        /// <value>The handle.</value>
        public int Handle
        {
            get { return m_EngineHandle; }
            set { m_EngineHandle = value; }
        }

        /// <summary>
        /// Determines whether [is valid complaint] [the specified complaint].
        /// </summary>
        /// <param name="complaint">The complaint.</param>
        /// <param name="status">The status.</param>
        /// <returns>
        /// 	<c>true</c> if [is valid complaint] [the specified complaint]; otherwise, <c>false</c>.
        /// </returns>
		public bool IsValidComplaint(string complaint, ref Status status)
		{
			bool retVal = true; 

			//	lookup the NLQ complaint
			System.Collections.ArrayList complaintIds = new System.Collections.ArrayList();
            System.Collections.Specialized.StringCollection screeningNames = new System.Collections.Specialized.StringCollection();
            System.Collections.Specialized.StringCollection screeningIDs = new System.Collections.Specialized.StringCollection();

			retVal = QWebAPI.NLQLookup(	m_EngineHandle, 
										complaint, 
										ref complaintIds, 
										ref screeningNames, 
										ref screeningIDs, 
										ref status );

			complaintIds.Clear();
			screeningNames.Clear();
			screeningIDs.Clear();

            return retVal;
		}

		/// <summary>
		/// Logoffs this instance.
		/// </summary>
		public void Logoff()
		{
			bool retVal = true;

			if (IsLoggedOn())
			{
				Status status = new Status();
				retVal = QWebAPI.Logoff(m_EngineHandle, ref status);
				if (retVal)
				{
					m_EngineHandle = 0;
					if (m_currentQuestions != null)
					{
						m_currentQuestions.Clear();
					}
				}
			}
		}

        /// <summary>
        /// Logons the specified status.
        /// </summary>
        /// <param name="status">The status.</param>
        /// <returns></returns>
        public bool Logon(ref Status status)	
		{
			// The handle is only stored after a successful logon, so a failed Logon leaves the
			// earlier handle in place.
			int engineHandle = 0;
			  
			bool retVal = QWebAPI.Logon(ref engineHandle, ref status);
			if (retVal)
			{
				m_EngineHandle = engineHandle;
				// Patient, SSN and provider details set before logon are pushed here. Their
				// results go into a separate Status so that the caller's logon status is not
				// overwritten.
				Status status2 = new Status();
				QWebAPI.SetUserInfo(m_EngineHandle, m_Patient, ref status2 );
                QWebAPI.SetPatientSSN(m_EngineHandle, m_Patient.SSN, ref status2 );
                QWebAPI.SetProviderInfo(m_EngineHandle, m_provider, ref status2);
 			}

			return retVal;
		}

		/// <summary>
		/// Looks up the answer.
		/// </summary>
		/// <param name="questionId">The question id.</param>
		/// <param name="answerId">The answer id.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool LookupAnswer(int questionId, ref int answerId, ref Status status)
		{
			// Reset to 0 so that the caller does not keep a stale value if the engine leaves the
			// argument untouched.
			answerId = 0;
			
            bool retVal = QWebAPI.LookupAnswer(m_EngineHandle, questionId, ref answerId, ref status);

			return retVal;
		}

		/// <summary>
		/// Looks up the medical specialty.
		/// </summary>
		/// <param name="abbreviation">The abbreviation.</param>
		/// <param name="specialty">The specialty.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool LookupMedicalSpecialty(string abbreviation, 
												out MedicalSpecialty specialty,
												ref Status status)
		{
            specialty = null;
            MedicalSpecialtyCollection specialties = new MedicalSpecialtyCollection();
			bool retVal = GetMedicalSpecialties(ref specialties, ref status);
            if (retVal)
            {
                foreach (MedicalSpecialty item in specialties)
                {
                    if (item.Abbreviation == abbreviation)
                    {
                        specialty = item;
                        break;
                    }
                }
            }

            return retVal;
		}

        /// <summary>
        /// Gets or sets the patient.
        /// </summary>
        /// <value>The patient.</value>
        public Patient Patient
		{
			get { return m_Patient; }
			// When logged on, a new patient is pushed to the engine at once. Otherwise it is
			// pushed at the next Logon.
			set 
			{ 
                m_Patient = value;
                if (IsLoggedOn())
                {
                    Status status = new Status();
                    QWebAPI.SetUserInfo(m_EngineHandle, m_Patient, ref status);
                    QWebAPI.SetPatientSSN(m_EngineHandle, m_Patient.SSN, ref status );
                }
            }
		}

		/// <summary>
		/// Processes the answers.
		/// </summary>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool ProcessAnswers(ref Status status)
		{
			// The cache is dropped before the engine call, so it is dropped even if the call
			// fails.
			bool retVal = false; 

			// clear current questions
			m_currentQuestions = null;

			retVal = QWebAPI.ProcessAnswers(m_EngineHandle, ref status);

			return retVal;
		}

        /// <summary>
        /// Gets or sets the provider.
        /// </summary>
        /// <value>The provider.</value>
        public Provider Provider
        {
            get { return m_provider; }
            set
            {
                m_provider = value;
                if (IsLoggedOn())
                {
                    Status status = new Status();
                    QWebAPI.SetProviderInfo(m_EngineHandle, m_provider, ref status);
                }
            }
        }

        /// <summary>
        /// Gets the question count.
        /// </summary>
        /// <value>The question count.</value>
        public int QuestionCount
        {
            get
            {
                if (m_currentQuestions == null)
                {
                    GetNextQuestions();
                }
                if (m_currentQuestions == null)
                {
                    return 0;
                }
                return m_currentQuestions.Count;
            }
        }

        /// <summary>
        /// Gets or sets the name of the employer.
        /// </summary>
        /// <value>The name of the employer.</value>
		public string EmployerName
		{
			get { return m_employerName; }
			// Unlike Patient and Provider, this setter calls the engine without checking for a
			// logon.
			set 
			{
				m_employerName = value;
				Status s = new Status();
				QWebAPI.SetEmployerName(m_EngineHandle, m_employerName, ref s);
			}
		}

		/// <summary>
		/// Sets the patient answer.
		/// </summary>
		/// <param name="questionToAnswer">The question to answer.</param>
		/// <param name="patientAnswer">The patient answer.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool SetPatientAnswer(QuestionWeb.Question questionToAnswer,
												 QuestionWeb.Answer   patientAnswer,
												ref Status status)
		{
			bool retVal = 
				QWebAPI.AnswerQuestion(m_EngineHandle, questionToAnswer.Id, patientAnswer.Id, ref status);

			return retVal;
		}

		/// <summary>
		/// Sets the patient answer.
		/// </summary>
		/// <param name="questionId">The question id.</param>
		/// <param name="answerId">The answer id.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool SetPatientAnswer(int questionId, int answerId, ref Status status)
		{
			bool retVal = QWebAPI.AnswerQuestion(m_EngineHandle, questionId, answerId, ref status);

			return retVal;
		}

        /// <summary>
        /// Sets the question categories.
        /// </summary>
        /// <param name="threshold">The threshold.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
		public bool SetQuestionCategories(int threshold, ref Status status)
		{
			bool retVal = true;

            QuestionCategoryCollection categoryList = new QuestionCategoryCollection();
			retVal = GetQuestionCategories(ref categoryList, ref status);
            if (retVal)
            {
                foreach (QuestionCategory category in categoryList)
                {
                    category.Threshold = threshold;
                    retVal = SetQuestionCategory(category, ref status);
                    if (!retVal)
                    {
                        break;
                    }
                }
            }

            return retVal;
		}

        /// <summary>
        /// Sets the question category settings.
        /// </summary>
        /// <param name="settings">The settings.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
		public bool SetQuestionCategorySettings(string settings, ref Status status)
		{
            bool retVal = QWebAPI.SetQuestionCategorySettings(	m_EngineHandle, 
																settings,
																ref status);

			return retVal;
		}

        /// <summary>
        /// Sets the question category.
        /// </summary>
        /// <param name="category">The category.</param>
        /// <param name="status">The status.</param>
        /// <returns></returns>
		public bool SetQuestionCategory(QuestionCategory category, ref Status status)
		{
			bool retVal = QWebAPI.SetQuestionCategoryDetailLevel(m_EngineHandle, category, ref status);

			return retVal;
		}

		/// <summary>
		/// Sets the state of the screening.
		/// </summary>
		/// <param name="screeningState">State of the screening.</param>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool SetScreeningState(byte[] screeningState, ref Status status)
		{
			bool retVal = QWebAPI.SetScreeningState(m_EngineHandle, screeningState, ref status);
		
			if (retVal)
			{
				GetCurrentQuestions();
                retVal = QWebAPI.GetSpecialtyFilter(m_EngineHandle, ref m_specialtyFilter, ref status);
                retVal = QWebAPI.GetUserInfo(m_EngineHandle, ref m_Patient, ref status);
                retVal = QWebAPI.GetProviderInfo(m_EngineHandle, ref m_provider, ref status);
				retVal = QWebAPI.GetEmployerName(m_EngineHandle, ref m_employerName, ref status);
                string pSSN = "";
                retVal = QWebAPI.GetPatientSSN(m_EngineHandle, ref pSSN, ref status);
                if (retVal)
                {
                    m_Patient.SSN = pSSN;
                }
			}

			return retVal;
		}

        /// <summary>
        /// Sets the session handle.
        /// </summary>
        /// <param name="handle">The handle.</param>
		public void SetSessionHandle(int handle)
		{
			m_EngineHandle = handle;
	
			if (handle != 0)
			{
				GetCurrentQuestions();
			}
		}

		/// <summary>
		/// Gets or sets the specialty filter.
		/// </summary>
		/// <value>The specialty filter.</value>
		public string SpecialtyFilter
		{
            get { return m_specialtyFilter; }
			set 
			{ 
				// Like EmployerName, this setter calls the engine whether or not the session is
				// logged on.
				m_specialtyFilter = value;
				Status s = new Status();
				QWebAPI.SetSpecialtyFilter(m_EngineHandle, m_specialtyFilter, ref s);
			}
		}

		/// <summary>
		/// Undoes the process answers.
		/// </summary>
		/// <param name="status">The status.</param>
		/// <returns></returns>
		public bool UndoProcessAnswers(ref Status status)
		{
			bool retVal = true; 
			// clear current questions
			m_currentQuestions = null;

			retVal = QWebAPI.UndoProcessAnswers(m_EngineHandle, ref status);

			return retVal;
		}

		#endregion Public Methods

		#region Private Methods

		/// <summary>
		/// Determines whether [is logged on].
		/// </summary>
		/// <returns>
		/// 	<c>true</c> if [is logged on]; otherwise, <c>false</c>.
		/// </returns>
        private bool IsLoggedOn()
        {
            if (m_EngineHandle == 0)
            {
                return false;
            }

            return true;
        }

        #endregion Private Methods

        #region IDisposable Members

        /// <summary>
        /// Disposes this instance.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disposes the specified disposing.
        /// </summary>
        /// <param name="disposing">if set to <c>true</c> [disposing].</param>
        internal void Dispose(bool disposing)
        {
            if (m_autoLogoff)
            {
                Logoff();
            }
        }


        /// <summary>
        /// Finalizes an instance of the <see cref="Session" /> class.
        /// </summary>
        ~Session()
        {
            Dispose(false);
        }

        #endregion IDisposable Members
    }
}
