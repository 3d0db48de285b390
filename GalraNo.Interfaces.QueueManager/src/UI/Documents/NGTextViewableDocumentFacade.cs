/*
 * Shows documents through a text control that loads from a file path. GetControl only creates or
 * returns the control. AfterLoad then writes the decoded base64 content to a new file in the temp
 * folder and loads it, so GetControl must be called first or control is null. Close deletes the
 * temp file, logging rather than throwing on failure, and disposes the control.
 */
using System;
using System.IO;
using System.Windows.Forms;

using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.EMR.Controls;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public class NGTextViewableDocumentFacade : IViewableDocumentFacade
    {
        private ICoreLogger logger;
        private FileInfo tempFile;
        private NGTXTextControl control;

        public NGTextViewableDocumentFacade( IViewableDocument document, ICoreLogger logger)
        {
            if (document == null)
                throw new ArgumentNullException("IViewableDocument");

            if (logger == null)
                throw new ArgumentNullException("ILogger");

            this.ViewableDocument = document;
            this.logger = logger;
        }

        public IViewableDocument ViewableDocument { get; set; }

        public Control GetControl()
        {
            return control ?? ( control = new NGTXTextControl());
        }

        public void AfterLoad()
        {
            // Each call makes a new file name and overwrites tempFile, so only the most recent
            // file is deleted on Close.
            CreateAndWriteTemporaryFile();
            control.LoadFile( tempFile.FullName);
        }

        public void Close()
        {
            // Runs before the null check on control, so a file written by AfterLoad is removed
            // whatever state the control is in.
            DeleteTemporaryFile();

            if (control == null)
                return;

            control.Dispose();
            control = null;
        }


        private void CreateAndWriteTemporaryFile()
        {
            tempFile = CreateTempFileInfo();
            WriteContentToTemporaryFile();
        }

        private FileInfo CreateTempFileInfo()
        {
            String tempFileName = CreateTempFileName();
            return new FileInfo( tempFileName);
        }

        private String CreateTempFileName()
        {
            Guid guid = Guid.NewGuid();
            // For an extension of "doc" this gives a path like <temp folder><guid>.doc. The GUID
            // keeps file names from colliding between documents.
            string result = Path.GetTempPath() + guid + ".";
            result += this.ViewableDocument.FileExtension;
            return result;
        }

        private void WriteContentToTemporaryFile()
        {
            FileStream stream = null;
            try
            {
                byte[] contentBuffer = EncodingHelper.GetBase64ByteArray(this.ViewableDocument.Content);
                using( stream = tempFile.Create())
                {
                    // The Temporary attribute is set right after Create, while the stream is still
                    // open and before any content is written.
                    System.IO.File.SetAttributes(tempFile.FullName, FileAttributes.Temporary);
                    stream.Write(contentBuffer, 0, contentBuffer.Length);
                }
            }
            catch (Exception ex)
            {
                // The failure is logged and then rethrown, so AfterLoad fails and the control
                // never loads the file.
                logger.Error( "ViewDocumentConrol.WriteContentToTemporaryFile threw exception: " + ex);
                throw ex;
            }
        }


        private void DeleteTemporaryFile()
        {
            try
            {
                if (tempFile != null && tempFile.Exists)
                    tempFile.Delete();
            }
            catch (Exception ex)
            {
                logger.Error("NGTextViewableDocumentFacade.DeleteTemporaryFile threw exception: " + ex);
            }
        }
    }
}
