/*
 * Loads security questions from XML files into a list. A generic parser raises events: a
 * DATA_RECORD parent starts a new question, and child node values and DATA_RECORD attributes fill
 * its fields. The LANGUAGE value completes a record and stages it. Staged questions are appended
 * to this list only after the whole file parses. Each call appends, so loading the same file twice
 * duplicates its questions.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.MV;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.Plugins
{
    public sealed class SecurityQuestionDictionary : List<SecurityQuestion>
    {
        private const string XML_DATA_RECORD_NODE = "DATA_RECORD";
        private const string XML_QUESTION_ID = "QUESTION_ID";
        private const string XML_QUESTION = "QUESTION";
        private const string XML_LANGUAGE = "LANGUAGE";

        /// <summary>
        /// Staging list, recreated per file, so a parse that throws adds nothing from that file.
        /// </summary>
        List<SecurityQuestion> m_TempDictionary;

        /// <summary>
        /// Record currently being filled; the event handlers need a DATA_RECORD parent event to
        /// have created it before any field arrives, or they throw on null.
        /// </summary>
        SecurityQuestion CurrentQuestion;

        public SecurityQuestionDictionary()
        {
        }

        public SecurityQuestionDictionary(string SecurityQuestionXMLFile)
        {
            AppendXMLSecurityQuestionFile(SecurityQuestionXMLFile);
        }

        /// <summary>
        /// Returns true even when parsing fails, because the exception is handled here and ret is
        /// never changed.
        /// </summary>
        public bool AppendXMLSecurityQuestionFile(string SecurityQuestionFile)
        {
            bool ret = true;
            try
            {
                m_TempDictionary = null;
                m_TempDictionary = new List<SecurityQuestion>();

                XMLGenericParser tr = new XMLGenericParser();
                tr.OnNodeValue += new evtOnGenParserNodeValue(tr_OnNodeValue);
                tr.OnParentNodeValue += new evtOnGenParserParentNode(tr_OnParentNodeValue);
                tr.OnAttributeValue += new evtOnGenParserAttributeValue(tr_OnAttributeValue);
                tr.ParseXMLFile(SecurityQuestionFile);

                // Reached only when ParseXMLFile completes, so staged records are added all at
                // once.
                foreach (SecurityQuestion code in m_TempDictionary)
                {
                    this.Add(code);
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
            }
            return ret;
        }

        void tr_OnNodeValue(string parent, string node_name, object val)
        {
            // Only values whose direct parent is DATA_RECORD are used; nested or outside nodes are
            // ignored.
            if (parent.ToUpper().Trim() != XML_DATA_RECORD_NODE) return;

            switch (node_name.Trim().ToUpper())
            {
                case XML_QUESTION_ID:
                    CurrentQuestion.SetValue(node_name, val.ToString());
                    break;
                case XML_QUESTION:
                    CurrentQuestion.SetValue(node_name, val.ToString());
                    break;
                case XML_LANGUAGE:
                    CurrentQuestion.SetValue(node_name, val.ToString());
                    // Adding on LANGUAGE means a record without a LANGUAGE node is never kept, and
                    // a record with two LANGUAGE nodes is added twice as the same object.
                    m_TempDictionary.Add(CurrentQuestion);
                    break;
                default:
                    // Other names are forwarded too; SetValue ignores any it does not recognise.
                    CurrentQuestion.SetValue(node_name, val.ToString());
                    break;
            }
        }

        void tr_OnParentNodeValue(string node_name)
        {
            switch (node_name.Trim().ToUpper())
            {
                case XML_DATA_RECORD_NODE:
                    // Each DATA_RECORD starts a fresh question owned by this dictionary, so fields
                    // never carry over between records.
                    CurrentQuestion = new SecurityQuestion(this);
                    break;
                default:
                    break;
            }
        }

        void tr_OnAttributeValue(string parent, string node_name, string attr_name, object val)
        {
            // Attributes are read only on the DATA_RECORD element itself; for example,
            // QUESTION_ID="7" sets QuestionId to "7".
            if (node_name.Trim().ToUpper() != XML_DATA_RECORD_NODE) return;
            CurrentQuestion.SetValue(attr_name, val.ToString());
        }
    }
}
