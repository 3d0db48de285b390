/*
 * Splits a SQL script into statements at lines that hold only GO. The script comes either from an
 * embedded resource of the executing assembly or from a caller's StreamReader.
 */
using System;
using System.IO;
using System.Reflection;
using System.Collections.Generic;

namespace RosettaNetworkUpdate
{
    public class Trigger
    {
        /// <summary>
        /// Reads the stream to its end without disposing it, so the caller keeps ownership of the
        /// reader.
        /// </summary>
        public Trigger(StreamReader streamReader)
        {
            BuildTriggerFromStream(streamReader);
        }

        public Trigger(string resourceName)
        {
            BuildTriggerFromResource(resourceName);
        }
        private List<string> commandList = new List<string>();
        public List<string> SQLStatements
        {
            get { return commandList; }
        }

        /// <summary>
        /// Builds a StreamReader from the Resource and creates a commandlist from the file.
        /// </summary>
        /// <param name="resourceName">Resource To Retrieve</param>
        private void BuildTriggerFromResource(string resourceName)
        {
            StreamReader streamReader = null;
            try
            {
                Assembly assembly = Assembly.GetExecutingAssembly();
                // An unknown resource name makes GetManifestResourceStream return null. The
                // StreamReader constructor then throws, and the catch below turns that into the
                // generic exception.
                streamReader = new StreamReader(assembly.GetManifestResourceStream(resourceName));
                BuildTriggerFromStream(streamReader);
            }
            catch
            {
                commandList.Clear();
                throw new Exception("Error Reading Trigger Resource");
            }
            finally
            {
                if (streamReader != null)
                {
                    streamReader.Dispose();
                }
            }
        }

        /// <summary>
        /// Builds a command list from the StreamReader passed.
        /// </summary>
        /// <param name="streamReader"></param>
        private void BuildTriggerFromStream(StreamReader streamReader)
        {
            string sqlCommand = "";
            while (streamReader.Peek() >= 0)
            {
                string currentLine = streamReader.ReadLine();
                // Trimmed lines equal to go, in any case, end a statement and are not stored. Two
                // go lines in a row add an empty statement.
                if (currentLine.Trim().ToLower() == "go")
                {
                    commandList.Add(sqlCommand);
                    sqlCommand = "";
                }
                else if (streamReader.Peek() < 0)
                {
                    // The last line is stored even without a closing go. For the lines A, GO, B
                    // the list becomes " A"+NewLine and " B"+NewLine.
                    sqlCommand = sqlCommand += " " + currentLine + Environment.NewLine;
                    commandList.Add(sqlCommand);
                }
                else
                {
                    // Each line gains a leading space and an Environment.NewLine, so multi-line
                    // statements keep their line breaks.
                    sqlCommand = sqlCommand += " " + currentLine + Environment.NewLine;
                }
            }
        }
    }
}
