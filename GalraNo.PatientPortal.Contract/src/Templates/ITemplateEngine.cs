namespace GalraNo.PatientPortal.Contract.Templates
{
    using System;

    /// <summary>
    /// Interface Template Engine
    /// </summary>
    public interface ITemplateEngine
    {
        /// <summary>
        /// Gets the template set.
        /// </summary>
        /// <param name="templateSetDetailsData">array of template set details data object.</param>
        /// <returns>template set response object</returns>
        TemplateSetResponse GetTemplateSet(TemplateSetDetailData[] templateSetDetailsData);

        /// <summary>
        /// Maps the template data.
        /// </summary>
        /// <param name="templateSetData">The template set data.</param>
        /// <param name="existingTemplateSetData">existing template set data.</param>
        /// <returns>Array of template details data object. </returns>
        TemplateDetailData[] MapTemplateData(TemplateSetData templateSetData, TemplateDetailData[] existingTemplateSetData);

        /// <summary>
        /// Decompresses to string.
        /// </summary>
        /// <param name="raw">The raw data.</param>
        /// <returns>Template data value string</returns>
        string DecompressToString(byte[] raw);
    }
}
