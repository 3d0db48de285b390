namespace GalraNo.PatientPortal.Contract.Templates
{
    using System;
    using System.ServiceModel;
    using GalraNo.iFX.Contract;

    /// <summary>
    /// Interface template manager
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface ITemplateManager : IService
    {
        /// <summary>
        /// Gets the template set.
        /// </summary>
        /// <param name="templateSetAssignmentId">The template set assignment id.</param>
        /// <returns>template set details data</returns>
        [OperationContract]
        TemplateSetResponse GetTemplateSet(Guid templateSetAssignmentId);

        /// <summary>
        /// Saves the template set data.
        /// </summary>
        /// <param name="templateSetData">template set data object</param>
        /// <returns>Whether save was successful or not</returns>
        [OperationContract]
        bool SaveTemplateSetData(TemplateSetData templateSetData);
    }
}
