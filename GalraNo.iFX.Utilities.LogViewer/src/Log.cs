/*
 * Reads a log file of XML fragments into one XElement when a Log is constructed. The text is
 * wrapped in a logfile root so several top-level elements parse as one tree. Parse, missing-path
 * and access errors are thrown at once; any other read failure is retried every 50 ms until a read
 * succeeds.
 */
using System;
using System.Xml.Linq;
using System.IO;
using System.Threading;
using System.Xml;

namespace GalraNo.iFX.Utilities.LogViewer
{
    public class Log
    {
        #region ===== member vars =====

        public string FileName
        {
            get;
            private set;
        }

        public XElement Data
        {
            get;
            private set;
        }
        #endregion


        #region ===== construction =====

        /// <summary>
        /// Construction blocks until Load succeeds or throws, so every Log that is returned has
        /// Data set.
        /// </summary>
        internal Log(string filename)
        {
            this.FileName = filename;
            this.Load(); 
        }
        #endregion

        #region ===== private methods =====

        private void Load()
        {
            bool loaded = false;

            while (!loaded)
            {
                try
                {
                    // A file holding "<a/><b/>" becomes "<logfile><a/><b/></logfile>", a single
                    // root with two children.
                    Data = XElement.Parse("<logfile>" + File.ReadAllText(this.FileName) + "</logfile>");
                    loaded = true;
                }
                catch (XmlException xmlEx)
                {
                    throw new Exception("Unable to parse the log file", xmlEx);
                }
                catch (FileNotFoundException)
                {
                    // FileNotFoundException and DirectoryNotFoundException derive from
                    // IOException, so these handlers must stay above the general one, or those
                    // errors would be retried instead of rethrown.
                    throw;
                }
                catch (DirectoryNotFoundException)
                {
                    throw;
                }
                catch (UnauthorizedAccessException)
                {
                    throw;
                }
                catch(Exception)
                {
                    // Any other error, such as an IOException while another process holds the file
                    // open, counts a retry and waits 50 ms before reading again.
                    _delayCounter++;
                    Thread.Sleep(50);
                    loaded = false;
                }
            }
        }

        /// <summary>
        /// Static, so it counts retries across all Log instances.
        /// </summary>
        static int _delayCounter = 0;
        #endregion
    }
}
