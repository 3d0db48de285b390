namespace GalraNo.PatientPortal.Contract.Survey
{
    using System.ServiceModel;
    using GalraNo.iFX.Contract;

    /// <summary>
    /// Interface survey manager
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface ISurveyManager : IService
    {
        /// <summary>
        /// Gets the survey questions.
        /// </summary>
        /// <returns>array of survey questions</returns>
        [OperationContract]
        SurveyQuestion[] GetSurveyQuestions();

        /// <summary>
        /// Gets the survey answer.
        /// </summary>
        /// <param name="personId">person's id</param>
        /// <returns>array of survey answer</returns>
        [OperationContract]
        SurveyAnswer[] GetSurveyAnswer(string personId);

        /// <summary>
        /// Get all recent survey answers
        /// </summary>
        /// <returns>array of survey answers</returns>
        [OperationContract]
        SurveyAnswer[] GetSurveyAnswers();

        /// <summary>
        /// Submits the survey.
        /// </summary>
        /// <param name="surveyAnswers">survey answers object</param>
        /// <param name="surveyComment">survey comment object</param>
        /// <param name="personId">person's id</param>
        /// <returns>whether update was successful</returns>
        [OperationContract]
        bool SubmitSurvey(SurveyAnswer[] surveyAnswers, string surveyComment, string personId);

        /// <summary>
        /// Gets the survey comment.
        /// </summary>
        /// <param name="personId">person's id</param>
        /// <returns>survey comment</returns>
        [OperationContract]
        string GetSurveyComment(string personId);
    }
}
