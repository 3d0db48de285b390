using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ClinicalTasking;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Interface that defines user data acess methods.
    /// </summary>
    public interface IDelegateDataAccess
    {
        /// <summary>
        /// Gets all user delegate authorizers for logged in user.
        /// </summary>
        IEnumerable<UserDelegateAuthorizer> GetUserDelegateAuthorizers();

        /// <summary>
        /// Gets all provider delegate authorizers for logged in provider.
        /// </summary>
        /// <param name="selfRelationshipId">The self relationship id.</param>
        IEnumerable<ProviderDelegateAuthorizer> GetProviderDelegateAuthorizers(Guid selfRelationshipId);

        /// <summary>
        /// Gets the self relationship id.
        /// </summary>
        Guid GetSelfRelationship();
    }
}
