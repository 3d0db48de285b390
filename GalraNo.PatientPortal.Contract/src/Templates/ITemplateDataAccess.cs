namespace GalraNo.PatientPortal.Contract.Templates
{
    using System;
    using GalraNo.PatientPortal.Contract.Export;

    /// <summary>
    /// Interface Template Data Access
    /// </summary>
    public interface ITemplateDataAccess
    {
        /// <summary>
        /// Gets the template set.
        /// </summary>
        /// <param name="templateSetAssignmentId">The template set assignment id.</param>
        /// <returns>template set details data</returns>
        TemplateSetDetailData[] GetTemplateSet(Guid templateSetAssignmentId);

        /// <summary>
        /// Saves the template data.
        /// </summary>
        /// <param name="templateDetailData">array of template details data object.</param>
        /// <param name="proxyId">The proxy id.</param>
        /// <param name="submit">if set to <c>true</c> [submit].</param>
        /// <returns>whether template data is saved successfully</returns>
        bool SaveTemplateData(TemplateDetailData[] templateDetailData, Guid proxyId, bool submit);

        /// <summary>
        /// Gets the template data.
        /// </summary>
        /// <param name="templateSetAssignmentId">The template set assignment id.</param>
        /// <returns>array of template details data object.</returns>
        TemplateDetailData[] GetTemplateData(Guid templateSetAssignmentId);

        /// <summary>
        /// Denormalized flatten object representing the template set contents
        /// </summary>
        /// <param name="templateSetAssignmentId">Template set assignment id</param>
        /// <returns>display name, value list for the current template data</returns>
        TemplateExport GetTemplateExportData(Guid templateSetAssignmentId);
    }
}
