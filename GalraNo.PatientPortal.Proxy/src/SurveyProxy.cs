using GalraNo.iFX.Contract;
using GalraNo.PatientPortal.Contract.Survey;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Contains all service end points to survey.
    /// </summary>
    public sealed class SurveyProxy : PatientPortalProxyBase<ISurveyManager>, ISurveyManager
    {
        #region Instantiation

        /// <summary>
        /// Initializes a new instance of the <see cref="SurveyProxy"/> class.
        /// </summary>
        public SurveyProxy() { }

        /// <summary>
        /// Initializes a new instance of the <see cref="SurveyProxy"/> class.
        /// </summary>
        /// <param name="baseAddress">The proxy base address.</param>
        public SurveyProxy(string baseAddress)
        {
            // Opens the channel at once, so the proxy is ready to call when construction returns.
            // The parameterless constructor opens nothing, so its caller must open a channel
            // before making any call.
            this.OpenChannel(baseAddress);
        }
        #endregion

        #region ISurveyManager Members

        /// <summary>
        /// Gets the survey questions.
        /// </summary>
        /// <returns>Survey Questions</returns>
        SurveyQuestion[] ISurveyManager.GetSurveyQuestions()
        {
            // The operation name string must match the service contract operation exactly. It is
            // not checked at compile time, so a typo only fails when the call runs.
            return this.Invoke<SurveyQuestion[]>("GetSurveyQuestions");
        }

        /// <summary>
        /// Gets the survey answer.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <returns>Survey Answer</returns>
        SurveyAnswer[] ISurveyManager.GetSurveyAnswer(string personId)
        {
            // A null or unknown person id is passed through unchanged. Whether it is rejected is
            // decided by the service, not here.
            return this.Invoke<SurveyAnswer[]>("GetSurveyAnswer", personId);
        }

        /// <summary>
        /// Gets the survey answers.
        /// </summary>
        /// <returns>Survey Answer</returns>
        SurveyAnswer[] ISurveyManager.GetSurveyAnswers()
        {
            return this.Invoke<SurveyAnswer[]>("GetSurveyAnswers");
        }

        /// <summary>
        /// Submits the survey.
        /// </summary>
        /// <param name="surveyAnswers">The survey answers.</param>
        /// <param name="surveyComment">The survey comment.</param>
        /// <param name="personId">The person id.</param>
        /// <returns>Submitted Status</returns>
        bool ISurveyManager.SubmitSurvey(SurveyAnswer[] surveyAnswers, string surveyComment, string personId)
        {
            // The arguments are passed in the order the contract declares. Reordering them here
            // would send the answer array, comment and person id to the wrong parameters.
            return this.Invoke<bool>("SubmitSurvey", surveyAnswers, surveyComment, personId);
        }

        /// <summary>
        /// Gets the survey comment.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <returns>Survey Comments</returns>
        string ISurveyManager.GetSurveyComment(string personId)
        {
            // The remote result is returned unchanged, so the caller must handle a null comment.
            return this.Invoke<string>("GetSurveyComment", personId);
        }
        #endregion
    }
}
