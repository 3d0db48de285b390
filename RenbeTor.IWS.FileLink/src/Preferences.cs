/*
 * Holds one set of file-output settings as plain get/set properties with defaults, exposed to COM
 * only through IPreferences. The defaults equal the fallbacks Configuration.LoadPreferencesByType
 * uses for absent registry values, so a fresh instance and one loaded from a key with no values
 * agree. The only property with logic is FileOutputDirectory, which normalizes trailing
 * backslashes. Seq carries the save stamp that Configuration writes and compares between hives.
 */
using System;
using System.Runtime.InteropServices;

namespace RenbeTor.IWS.FileLink
{
    /// <summary>
    /// COM clients pass Global as 0 and CurrentUser as 1 to SavePreferences and
    /// LoadPreferencesByType.
    /// </summary>
    [ComVisible(true)]
    [Guid("DEEB4478-2AF0-41c9-B336-D5EC28753800")]
    public enum PreferenceType
    {
        Global,
        CurrentUser
    }

    [ComVisible(true)]
    [Guid("A06AFB42-82BB-4b98-A475-24FF57FAD115")]
    [ClassInterface(ClassInterfaceType.None)]
    public class Preferences : IPreferences
    {
        #region Private Data Members
        private string m_FileOutputDirectory = string.Empty;
        private string m_FileOutputPattern = string.Empty;
        /// <summary>
        /// Default format yields 14 digits, year through seconds, with no separators.
        /// </summary>
        private string m_FileOutputDateFormat = "yyyyMMddHHmmss";
        private string m_FileOutputDelimiter = string.Empty;
        private string m_EXTFileExtension = string.Empty;
        /// <summary>
        /// Save stamp; 0 until loaded or saved, and the value LoadPreferences compares between
        /// hives.
        /// </summary>
        private int m_Seq;
        private bool m_TFLTestRecorded;
        private bool m_TFLInterpAdded;
        private bool m_TFLTestUpdated;
        private bool m_XMLTestRecorded;
        private bool m_XMLInterpAdded;
        private bool m_XMLTestUpdated;
        private bool m_EXTTestRecorded;
        private bool m_EXTInterpAdded;
        private bool m_EXTTestUpdated;
        #endregion

        #region Public Properties
        public string EXTFileExtension
        {
            get { return m_EXTFileExtension; }
            set { m_EXTFileExtension = value; }
        }

        public bool EXTTestUpdated
        {
            get { return m_EXTTestUpdated; }
            set { m_EXTTestUpdated = value; }
        }

        public bool EXTInterpAdded
        {
            get { return m_EXTInterpAdded; }
            set { m_EXTInterpAdded = value; }
        }

        public bool EXTTestRecorded
        {
            get { return m_EXTTestRecorded; }
            set { m_EXTTestRecorded = value; }
        }

        public bool XMLTestUpdated
        {
            get { return m_XMLTestUpdated; }
            set { m_XMLTestUpdated = value; }
        }

        public bool XMLInterpAdded
        {
            get { return m_XMLInterpAdded; }
            set { m_XMLInterpAdded = value; }
        }

        public bool XMLTestRecorded
        {
            get { return m_XMLTestRecorded; }
            set { m_XMLTestRecorded = value; }
        }

        public bool TFLTestUpdated
        {
            get { return m_TFLTestUpdated; }
            set { m_TFLTestUpdated = value; }
        }

        public bool TFLInterpAdded
        {
            get { return m_TFLInterpAdded; }
            set { m_TFLInterpAdded = value; }
        }

        public bool TFLTestRecorded
        {
            get { return m_TFLTestRecorded; }
            set { m_TFLTestRecorded = value; }
        }

        public string FileOutputDateFormat
        {
            get { return m_FileOutputDateFormat; }
            set { m_FileOutputDateFormat = value; }
        }

        public string FileOutputPattern
        {
            get { return m_FileOutputPattern; }
            set { m_FileOutputPattern = value; }
        }

        public string FileOutputDelimiter
        {
            get { return m_FileOutputDelimiter; }
            set { m_FileOutputDelimiter = value; }
        }

        public string FileOutputDirectory
        {
            get
            {
                // Trailing backslashes are stripped on both set and get; e.g. "C:\Out\\" becomes
                // "C:\Out", a bare root "C:\" becomes "C:", and null becomes empty.
                return (string.IsNullOrEmpty(m_FileOutputDirectory) ? string.Empty : m_FileOutputDirectory.TrimEnd('\\'));
            }
            set
            {
                m_FileOutputDirectory = (string.IsNullOrEmpty(value) == true ? string.Empty : value.TrimEnd('\\'));
            }
        }
        #endregion

        #region IPreferences Members
        /// <summary>
        /// Part of IPreferences but hidden from COM by the interface's ComVisible(false) on this
        /// member.
        /// </summary>
        public int Seq
        {
            get
            {
                return this.m_Seq;
            }
            set
            {
                this.m_Seq = value;
            }
        }
        #endregion
    }
}
