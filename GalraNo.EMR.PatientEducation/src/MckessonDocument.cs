/*
 * Holds the advisor, title and filename of one document as strings that all start empty, and Valid
 * reports whether all three have been filled in.
 */
namespace GalraNo.EMR.PatientEducation
{
    public class MckessonDocument
    {
        private string _mckessonAdvisor = string.Empty;
        private string _mckessonTitle = string.Empty;
        private string _mckessonFilename = string.Empty;

        public string Advisor
        {
            get
            {
                return _mckessonAdvisor;
            }
            set
            {
                _mckessonAdvisor = value;
            }
        }

        public string Title
        {
            get
            {
                return _mckessonTitle;
            }
            set
            {
                _mckessonTitle = value;
            }
        }

        public string Filename
        {
            get
            {
                return _mckessonFilename;
            }
            set
            {
                _mckessonFilename = value;
            }
        }

        public bool Valid
        {
            get
            {
                // The test is an exact comparison with the empty string, so only "" fails it: a
                // whitespace-only value passes, and so does null, because null != string.Empty is
                // true.
                return ((Advisor != string.Empty) && (Title != string.Empty) && (Filename != string.Empty));
            }
        }
    }
}
