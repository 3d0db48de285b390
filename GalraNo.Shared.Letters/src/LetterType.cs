/*
 * Holds one row of form_type_mstr as plain strings; LetterTypeRepository fills these objects when
 * reading and takes its parameter values from them when writing.
 */
namespace GalraNo.Shared.Letters
{
    public class LetterType
    {
        public string PracticeID { get; set; }
        public string Letter_Type { get; set; }
        public string Class { get; set; }
        public string Description { get; set; }
        public string DefaultForm { get; set; }
        public string DeleteIndicator { get; set; }
        /// <summary>
        /// Timestamps are kept as text produced by the reader. Inserts and updates ignore them and
        /// let the database stamp GETDATE() instead.
        /// </summary>
        public string CreatedDate { get; set; }
        public string CreatedBy { get; set; }
        public string CreatedByName { get; set; }
        public string ModifiedDate { get; set; }
        public string ModifiedBy { get; set; }
        public string ModifiedByName { get; set; }
        public string SQLModify { get; set; }
    }
}
