/*
 * Records one person's answer to one survey question, as a data contract whose properties also
 * carry Column attributes naming person_id, question_id, question_answer and survey_date.
 */
using System;

using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Survey
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class SurveyAnswer
    {
        #region Private Member Variables
        private string _personId;
        private int _questionId;
        private int _questionAnswer;
        private DateTime? _surveyDate;
        #endregion

        #region Public Properties
        [Column("person_id")]
        [DataMember]
        public string PersonID
        {
            get { return _personId; }
            set { _personId = value; }
        }

        [Column("question_id")]
        [DataMember]
        public int QuestionId
        {
            get { return _questionId; }
            set { _questionId = value; }
        }

        [Column("question_answer")]
        [DataMember]
        public int QuestionAnswer
        {
            get { return _questionAnswer; }
            set { _questionAnswer = value; }
        }

        /// <summary>
        /// SurveyDate is nullable, so an answer can carry no date; QuestionId and QuestionAnswer
        /// are plain ints that default to 0 when unset, which cannot be told apart from a real 0.
        /// </summary>
        [Column("survey_date")]
        [DataMember]
        public DateTime? SurveyDate
        {
            get { return _surveyDate; }
            set { _surveyDate = value; }
        }
        #endregion
    
    }
}
