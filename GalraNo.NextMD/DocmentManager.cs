using System;
using System.IO;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Documents
{
    /// <summary>
    /// Sends documents to a patient's portal chart: a file becomes an export message of type DOCUMENT
    /// for the practice, carrying the file and naming the person.
    /// </summary>
    public static partial class DocmentManager
    {
        public const string DocumentMessageType = "DOCUMENT";

        [ThreadStatic]
        private static NGWebObject s_User;

        [ThreadStatic]
        private static GaldaRelPractice s_Practice;

        /// <summary>The user and practice that the documents of this thread are sent for.</summary>
        public static void Initialize(ClientDatabaseConnection cdb, NGWebObject user, GaldaRelPractice practice, object configuration)
        {
            s_User = user;
            s_Practice = practice;
        }

        /// <summary>Queues a file for a person's portal chart; an exception where the message could not be saved.</summary>
        public static void ExportDocument(ClientDatabaseConnection cdb, string fileName, GaldaRelPractice practice, NGWebObject account, NGWebObject person, string description)
        {
            GaldaRelPractice target = practice ?? s_Practice;
            GaldaRelExportMessage message = new GaldaRelExportMessage
            {
                Type = DocumentMessageType,
                NXPracticeGUID = target == null ? string.Empty : target.Id,
                Message = person == null ? string.Empty : person.Id,
                FileName = Path.GetFileName(fileName),
                FileAttachment = new GaldaRelFileAttachment(VirtualDirectories.None, fileName)
            };
            if (!message.Save(cdb, account ?? s_User))
                throw new Exception(message.LastErrorMessage);
        }
    }
}
