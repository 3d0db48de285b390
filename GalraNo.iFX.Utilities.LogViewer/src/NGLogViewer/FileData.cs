/*
 * Holds plain data for a log viewer. FileData carries one log entry's timestamp text, level,
 * message and full and short file names, while fileMetaData describes one loaded file with its
 * name, path, index, delete, refresh and checked flags, plus the list of entries read from it.
 * Both types only store what callers set; neither parses, checks nor loads anything.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
     class FileData
    {
        private static DateTime _logDateTime;
        private string _logMessage;
        private string _logInfoLevel;
        private string _fileName;
        private string _shortFileName;
        /// <summary>
        /// Timestamp kept as the caller's text; nothing here converts or validates it as a date.
        /// </summary>
        private string  aDatetime;
        public string strDateTime
        {
            get 
            {
                return aDatetime;
            }
            set
            {
                aDatetime = value;
            }
        }
        public string logInfoLevel
        {
            get
            {
                return _logInfoLevel;
            }
            set
            {
                _logInfoLevel = value;
            }
        }
        public string shortfileName
        {
            get 
            {
                return _shortFileName;
            }
            set
            {
                _shortFileName = value;
            }
        }
        public string logMessage
        {
            get
            {
                return _logMessage;
            }
            set
            {
                _logMessage = value;
            }
        }
        public string fileName
        {
            get
            {
                return _fileName;
            }
            set
            {
                _fileName = value;
            }
        }
        public FileData()
        {
        }
     }
    

     class fileMetaData
     {
         private string _fileName;
         private string _fullFileName;
         private string _filePath;
         /// <summary>
         /// Index set by the caller; no range or uniqueness check is made here.
         /// </summary>
         private int _fileIDX;
         private Boolean _deleteFlag;
         private Boolean _refreshFlag;
         private Boolean _checkedFlag;
         /// <summary>
         /// Stays null when the parameterless constructor is used, so callers must assign it before
         /// adding to or reading it.
         /// </summary>
         public List<FileData> _fileData;
         /// <summary>
         /// Copies the entries into a new list, so later changes to the fd list itself don't show
         /// here, though both lists share the same FileData objects; a null fd makes AddRange throw
         /// ArgumentNullException.
         /// </summary>
         public fileMetaData(List<FileData> fd)
         {
             _fileData = new List<FileData>();
             _fileData.AddRange(fd);
         }

         public fileMetaData()
         {
         }
         public string fileName
         {
             get { return _fileName; }
             set { _fileName = value; }
         }

         public string filePath
         {
             get { return _filePath; }
             set { _filePath = value; }
         }
         public string fullFileName
         {
             get { return _fullFileName; }
             set { _fullFileName = value; }
         }
         public int fileIDX
         {
             get { return _fileIDX; }
             set { _fileIDX = value; }
         }
         public Boolean deleteFlag
         {
             get {return _deleteFlag;}
             set {_deleteFlag = value;}

         }
         public Boolean refreshFlag
         {
             get { return _refreshFlag; }
             set { _refreshFlag = value; }
         }
         public Boolean checkedFlag
         {
             get { return _checkedFlag; }
             set { _checkedFlag = value; }
         }
     }

}
