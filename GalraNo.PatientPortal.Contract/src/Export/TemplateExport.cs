namespace GalraNo.PatientPortal.Contract.Export
{
    /// <summary>
    /// Contract for passing the details of TemplateExport.
    /// </summary>    
    public class TemplateExport
    {
        #region Public Properties       

        /// <summary>
        /// Gets or sets TemplateData Exports.
        /// </summary>        
        public TemplateDataExport[] TemplateDataExports { get; set; }

        /// <summary>
        /// Gets or sets Template Assignment Export.
        /// </summary>
        public TemplateAssignmentExport TemplateAssignmentExport { get; set; }

        #endregion

    }
}
