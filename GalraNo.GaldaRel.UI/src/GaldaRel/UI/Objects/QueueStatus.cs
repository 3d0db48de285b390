/*
 * Tracks display state for queues. Each QueueStatus holds a queue's name, database, status text,
 * error message, transaction and error counts and last update time. QueueStatusList finds entries
 * by ID, which is the name followed by the database name. Status changes come through UpdateStatus
 * or UpdateTransactionCount, which map the enum to text and stamp the time.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI.Objects
{
    public class QueueStatus
    {
        private int m_NumTransactions = 0;
        private int m_NumErrors = 0;
        private int m_Index = 0;

        private string m_Name = string.Empty;
        private string m_DatabaseName = string.Empty;

        /// <summary>
        /// Starts as StatusPending, which matches the "Waiting" text the constructor sets.
        /// </summary>
        private enumCurrentQueueStatus m_CurrentStatus = enumCurrentQueueStatus.StatusPending;

        private string m_Status = string.Empty;

        private string m_Description = string.Empty;

        private string m_LastErrorMessage = string.Empty;

        private string m_LastPollingTime = string.Empty;

        /// <summary>
        /// Constructor.
        /// </summary>
        public QueueStatus(string name, string dbname, string description, int index)
        {
            try
            {
                m_Name = name;
                m_DatabaseName = dbname;
                m_Description = description;
                m_Status = "Waiting";
                m_Index = index;
            }
            catch (Exception ex)
            {
                m_LastErrorMessage = ex.Message;
            }
        }
        #region Properties
        public string Name
        {
            get { return m_Name; }
        }
        public string ID
        {
            // Name and database are joined with no separator, so "Q1" and "Main" give "Q1Main";
            // QueueStatusList looks entries up by this value.
            get { return m_Name + m_DatabaseName; } 
        }
        public string DatabaseName
        {
            get { return m_DatabaseName; }
        }
        public string Description
        {
            get { return m_Description; }
        }

        public string Status
        {
            get { return m_Status; }
        }

        public enumCurrentQueueStatus StatusEnumValue
        {
            get { return m_CurrentStatus; }
        }

        public string LastErrorMessage
        {
            get { return m_LastErrorMessage; }
        }

        public int NumTransactions
        {
            get { return m_NumTransactions; }
        }

        public int NumErrors
        {
            get { return m_NumErrors; }
        }

        public string LastPollingTime
        {
            get { return m_LastPollingTime; }
        }
        #endregion
        public override string ToString()
        {
            return Name;
        }

        /// <summary>
        /// Returns the index given to the constructor, which is never changed, so it does not
        /// follow the item's later position in a list.
        /// </summary>
        public int RowIndex
        {
            get { return m_Index; }
        }
        public void UpdateStatus(enumCurrentQueueStatus newStatus)
        {
            try
            {
                m_CurrentStatus = newStatus;
                string status = string.Empty;

                // Any value not listed, including an undefined enum value, shows as "Waiting", the
                // same as StatusPending.
                switch (m_CurrentStatus)
                {
                    case enumCurrentQueueStatus.StatusConnected:
                        status = "Connected";
                        break;
                    case enumCurrentQueueStatus.StatusError:
                        status = "Error";
                        break;
                    case enumCurrentQueueStatus.StatusListening:
                        status = "Listening";
                         break;
                    case enumCurrentQueueStatus.StatusPending:
                        status = "Waiting";
                        break;
                    default:
                        status = "Waiting";
                        break;
                }

                m_Status = status;
                // Stamped on every call, even when the status is unchanged, as local time
                // formatted for the current culture.
                m_LastPollingTime = DateTime.Now.ToString();
            }
            catch (Exception ex)
            {
                m_LastErrorMessage = ex.Message;
            }
        }
        public void UpdateStatus(enumCurrentQueueStatus newStatus, string errMsg)
        {
            // The message is replaced before the status changes, so passing an empty errMsg clears
            // an earlier error.
            m_LastErrorMessage = errMsg;
            UpdateStatus(newStatus);
        }
        public void UpdateTransactionCount(enumCurrentQueueStatus newStatus, string errMsg, bool wasSuccessful)
        {
            UpdateStatus(newStatus, errMsg);
            
            // Every call counts as one transaction. For example, three calls with one failure
            // leave NumTransactions at 3 and NumErrors at 1.
            m_NumTransactions++;
            
            if (wasSuccessful == false)
                m_NumErrors++;
        }
        public void Reset()
        {
            // Only the counters and error are cleared; the status text, enum value and last
            // polling time stay as they are.
            m_LastErrorMessage = string.Empty;
            m_NumErrors = 0;
            m_NumTransactions = 0;
        }
    }

    public class QueueStatusList : List<QueueStatus>
    {
        public QueueStatusList()
        {
        }

        public QueueStatus this[string index]
        {
            get
            {
                // A null or empty key returns null without searching.
                if (String.IsNullOrEmpty(index)) return null;

                int itemIdentifier = FindItem(index);
                if (itemIdentifier < 0) return null;
                return this[itemIdentifier];
            }
            set
            {
                if (String.IsNullOrEmpty(index)) return;
                int itemIdentifier = FindItem(index);
                // An unknown ID is ignored: the setter only replaces an existing entry and never
                // adds one.
                if (itemIdentifier >= 0) this[itemIdentifier] = value;
            }
        }
 
        private int FindItem(string id)
        {
            bool found = false;
            int index = 0;  
            
            foreach (QueueStatus item in this)
            {
                // IDs are compared upper-cased and trimmed, and the loop stops at the first match,
                // so the earliest equal entry's position is returned.
                if (item.ID.ToUpper().Trim() == id.ToUpper().Trim())
                {
                    found = true;
                    break;
                }
                index++;
            }

            if (found == false) return -1;

            return index;
        }

        public void Reset()
        {
            try
            {
                // An exception from one item stops the loop, so later items are left unreset.
                foreach (QueueStatus item in this)
                {
                    item.Reset();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }
    }
}
