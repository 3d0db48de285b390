namespace GalraNo.PatientPortal.Contract.Survey
{
    using System.ServiceModel;

    /// <summary>
    /// Interface Survey data access
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface ISurveyDataAccess
    {
        /// <summary>
        /// Gets the survey questions.
        /// </summary>
        /// <returns>array of survey questions</returns>
        SurveyQuestion[] GetSurveyQuestions();

        /// <summary>
        /// Gets the survey answer.
        /// </summary>
        /// <param name="personId">person's id</param>
        /// <returns>array of survey answer</returns>
        SurveyAnswer[] GetSurveyAnswer(string personId);

        /// <summary>
        /// Get all recent survey answers
        /// </summary>
        /// <returns>array of survey answers</returns>
        SurveyAnswer[] GetSurveyAnswers();

        /// <summary>
        /// Submits the survey.
        /// </summary>
        /// <param name="surveyAnswer">survey answer object</param>
        /// <returns>whether update was successful</returns>
        [OperationContract]
        bool SubmitSurvey(SurveyAnswer surveyAnswer);

        /// <summary>
        /// Submits the survey comments.
        /// </summary>
        /// <param name="personId">person's id</param>
        /// <param name="surveyComment">survey comment</param>
        /// <returns>whether update was successful</returns>
        [OperationContract]
        bool SubmitSurveyComment(string personId, string surveyComment);

        /// <summary>
        /// Gets the survey comment.
        /// </summary>
        /// <param name="personId">person's id</param>
        /// <returns>survey comment</returns>
        [OperationContract]
        string GetSurveyComment(string personId);
    }
}
