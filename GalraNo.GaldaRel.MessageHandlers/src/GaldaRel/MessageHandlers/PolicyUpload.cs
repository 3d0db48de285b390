namespace GalraNo.GaldaRel.MessageHandlers
{
    using GalraNo.GaldaRel.Attributes;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Messages;
    using GalraNo.GaldaRel.Templates;

    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.Messages),
     MessageProcessorClassAttribute("POLICYUPLD", "A008110D-5C45-4753-A286-0C88DAD7526A", "Policy Upload",
         "POLICY STRUCTURE UPLOAD TO PATIENT PORTAL", true)]
    public sealed class PolicyDefinition : MessageProcessorBase<GaldaRelTemplateSet>
    {
        /// <summary>
        /// constructor for the class
        /// </summary>
        /// <param name="cfg">queue processor configuration object</param>
        /// <param name="msg">an instance of the message</param>
        public PolicyDefinition(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Policy Definition")
        { }

        /// <summary>
        /// Records whether the upload succeeded, and then always hands off to the base
        /// post-processing. That happens even when the deserialization or the flag update throws.
        /// </summary>
        public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            try
            {
                if (this.m_GalraNoObject == null)
                {
                    // Unlike PolicyAssign, this assumes an attachment is present. A null
                    // attachment throws and is passed to HandleException.
                    var unzipped = MessageHeader.FileAttachment.DecompressedFileData();
                    this.m_GalraNoObject =
                        (GaldaRelTemplateSet)SerializationUtility.FromXml(ref unzipped, typeof(GaldaRelTemplateSet));
                }

                this.m_GalraNoObject.UpdateUploadedFlag(cdb, this.m_ServiceUserAccount, WasTransSuccessful);
            }
            catch (System.Exception ex)
            {
                this.HandleException(ex, "PostProcessClientMessage");
            }
            return base.PostProcessClientMessage(cdb, WasTransSuccessful, success_msg);
        }
    }

    /// <summary>
    /// processor for TPL_MBR_UP message
    /// </summary>
    [GalraNo.GaldaRel.Attributes.MessageProcessorClassAttribute(
    "TPL_MBR_UP", // Message Type
    "A008110D-5C45-4753-A286-0C88DAD7526A", // Guid for this processor
    "Template Set Member Form Upload", // Display Name
    "Template Set Member Form transaction",//Description
    true // Can Run as Recurring message
    ),
     GalraNo.GaldaRel.Attributes.MessageProcessorClassCategoryAttribute(
    MessageProcessorProductCategory.Messages)]
    public class TemplateSetMemberUpload : MessageProcessorBase<GaldaRelTemplateSetMember>
    {
        /// <summary>
        /// constructor for the class
        /// </summary>
        /// <param name="cfg">queue processor configuration object</param>
        /// <param name="msg">an instance of the message</param>
        public TemplateSetMemberUpload(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Template Set Member Upload")
        { }
    }

    /// <summary>
    /// processor for TPL_IMG_UP message
    /// </summary>
    [GalraNo.GaldaRel.Attributes.MessageProcessorClassAttribute(
        "TPL_IMG_UP", // Message Type
        "A008110D-5C45-4753-A286-0C88DAD7526A", // Guid for this processor
        "Template Image Upload", // Display Name
        "Template Image Upload transaction",//Description
        true // Can Run as Recurring message
        ),
     GalraNo.GaldaRel.Attributes.MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.Messages)
    ]
    public class TemplateImageUpload : MessageProcessorBase<GaldaRelTemplateImage>
    {
        /// <summary>
        /// constructor for the class
        /// </summary>
        /// <param name="cfg">queue processor configuration object</param>
        /// <param name="msg">an instance of the message</param>
        public TemplateImageUpload(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Template Image Upload")
        { }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // A message with no payload is treated as done, and the base processing is skipped.
            if(this.m_GalraNoObject == null)
                return true;

            // Write to file system
            string imageDirectory = (this.Configuration as QueueProcessorConfigServer).TemplateImageDirectory;
            // When the directory is missing, the image is silently not written, but the base
            // processing still runs.
            if (System.IO.Directory.Exists(imageDirectory))
            {
                // The file name is the set id after ReplaceGuidChars, joined to the image name
                // with no separator. GetFullPath resolves ".." parts so that the check that
                // follows sees the real target.
                string filePath = System.IO.Path.GetFullPath(
                    System.IO.Path.Combine(imageDirectory,
                                           UtilityFunctions.ReplaceGuidChars(this.m_GalraNoObject.TemplateSetId) +
                                           m_GalraNoObject.Name));
                // Writes only when the resolved path stays under the image directory. A name such
                // as "..\x.png" that climbs out of it is skipped.
                if (IsInsideDirectory(imageDirectory, filePath))
                    System.IO.File.WriteAllBytes(filePath, UtilityFunctions.DecompressByteArray(this.m_GalraNoObject.ImageData));
            }
            return base.ServerMessageSpecificProcessing(cdb);
        }

        private static bool IsInsideDirectory(string directory, string fullPath)
        {
            string basePath = System.IO.Path.GetFullPath(directory);
            // Adds a trailing separator so that a sibling such as "C:\img2\a" does not pass as
            // inside "C:\img".
            if (!basePath.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) &&
                !basePath.EndsWith(System.IO.Path.AltDirectorySeparatorChar.ToString()))
                basePath += System.IO.Path.DirectorySeparatorChar;
            return fullPath.StartsWith(basePath, System.StringComparison.OrdinalIgnoreCase);
        }
    }

    /// <summary>
    /// processor for TMP_ASGN_C message
    /// </summary>
    [GalraNo.GaldaRel.Attributes.MessageProcessorClassAttribute(
    "TMP_ASGN_C", // Message Type
    "A008110D-5C45-4753-A286-0C88DAD7526A", // Guid for this processor
    "Template Set Assignment Completed", // Display Name
    "Template Set Assignment Completed",//Description
    true // Can Run as Recurring message
    ),
     GalraNo.GaldaRel.Attributes.MessageProcessorClassCategoryAttribute(
    MessageProcessorProductCategory.Messages)]
    public sealed class TemplateAssignmentCompleted : MessageProcessorBase<GaldaRelTemplateAssignment>
    {
        /// <summary>
        /// constructor for the class
        /// </summary>
        /// <param name="cfg">queue processor configuration object</param>
        /// <param name="msg">an instance of the message</param>
        public TemplateAssignmentCompleted(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Template Set Assignment Completed")
        { }
    }

    /// <summary>
    /// processor for TMP_MBR_C message
    /// </summary>
    [GalraNo.GaldaRel.Attributes.MessageProcessorClassAttribute(
    "TMP_MBR_C", // Message Type
    "A008110D-5C45-4753-A286-0C88DAD7526A", // Guid for this processor
    "Template Set Completed Form Upload", // Display Name
    "Template Set Completed Form Upload",//Description
    true // Can Run as Recurring message
    ),
     GalraNo.GaldaRel.Attributes.MessageProcessorClassCategoryAttribute(
    MessageProcessorProductCategory.Messages)]
    public sealed class TemplateMemberFormCompleted : MessageProcessorBase<GaldaRelPatientTemplateData>
    {
        /// <summary>
        /// constructor for the class
        /// </summary>
        /// <param name="cfg">queue processor configuration object</param>
        /// <param name="msg">an instance of the message</param>
        public TemplateMemberFormCompleted(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Template Set Member Form Upload")
        { }
    }
}
