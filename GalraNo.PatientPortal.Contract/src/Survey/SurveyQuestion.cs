/*
 * Carries one survey question as a WCF data contract, with an integer id, five answer-text slots
 * and optional start and end dates, each property paired with a column name. Unlike the other
 * contracts here, it does not implement IExtensibleDataObject, so members it does not declare are
 * dropped on deserialization.
 */
namespace GalraNo.PatientPortal.Contract.Survey
{
    using System;
    using System.Runtime.Serialization;
    using GalraNo.iFX.Data.Entity;

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class SurveyQuestion
    {
        [DataMember]
        [Column("question_id")]
        public int QuestionId { get; set; }

        [DataMember]
        [Column("question")]
        public string Question { get; set; }

        [DataMember]
        [Column("answer1")]
        public string Answer1 { get; set; }

        [DataMember]
        [Column("answer2")]
        public string Answer2 { get; set; }

        [DataMember]
        [Column("answer3")]
        public string Answer3 { get; set; }

        [DataMember]
        [Column("answer4")]
        public string Answer4 { get; set; }

        [DataMember]
        [Column("answer5")]
        public string Answer5 { get; set; }

        /// <summary>
        /// Nullable, so either bound of the date range may be absent.
        /// </summary>
        [DataMember]
        [Column("start_date")]
        public DateTime? StartDate { get; set; }

        [DataMember]
        [Column("end_date")]
        public DateTime? EndDate { get; set; }
    }
}
