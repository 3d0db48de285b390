/*
 * Holds one security question: its id, text and language. SetValue lets a parser assign a field by
 * name, matching names case-insensitively after trimming. Names it does not recognise are ignored.
 * The owning dictionary can be attached through a constructor.
 */
using System;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Plugins
{
    public sealed class SecurityQuestion
    {
        private const string XML_QUESTION_ID = "QUESTION_ID";
        private const string XML_QUESTION = "QUESTION";
        private const string XML_LANGUAGE = "LANGUAGE";

        public string QuestionId { get; set; }

        public string Question { get; set; }

        public string Language { get; set; }

        /// <summary>
        /// Stored by the constructors only; no member of this class reads it.
        /// </summary>
        SecurityQuestionDictionary m_Parent;

        public SecurityQuestion()
        {
            QuestionId = string.Empty;
            Question = string.Empty;
            Language = string.Empty;
            m_Parent = null;
        }

        public SecurityQuestion(SecurityQuestionDictionary parent)
        {
            QuestionId = string.Empty;
            Question = string.Empty;
            Language = string.Empty;
            m_Parent = parent;
        }

        public SecurityQuestion(string questionId, string question, string language,
            SecurityQuestionDictionary parent)
        {
            QuestionId = questionId;
            Question = question;
            Language = language;
            m_Parent = parent;
        }

        /// <summary>
        /// Always returns true, including for unrecognised names, which change nothing. A null
        /// FieldName or val throws NullReferenceException.
        /// </summary>
        public bool SetValue(string FieldName, string val)
        {
            bool ret = true;
            switch (FieldName.Trim().ToUpper())
            {
                case XML_QUESTION_ID:
                    QuestionId = val.Trim();
                    break;
                case XML_QUESTION:
                    Question = val.Trim();
                    break;
                case XML_LANGUAGE:
                    // Language is normalised: " en " becomes "EN", while id and question text are
                    // only trimmed.
                    Language = val.Trim().ToUpper();
                    break;
            }
            return ret;
        }
    }
}
