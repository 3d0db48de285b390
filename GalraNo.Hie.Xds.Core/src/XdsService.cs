using System;
using System.Linq;
using System.ServiceModel;

namespace GalraNo.Hie.Xds.Core
{
    /// <summary>
    /// OperationContext.Current is null outside a WCF operation, so CheckOperationContextForErrors
    /// must only run inside one.
    /// </summary>
    public abstract class XdsService
    {
        /// <summary>
        /// Checks whether an error had occured when the request was validated
        /// and throws an exception if so.
        /// </summary>
        /// <returns></returns>
        protected void CheckOperationContextForErrors()
        {
            // See if the operation context has any extesions of REquestValidationErrors. If it contains any... throw the appropriate exception.

            var requestValidationError = OperationContext.Current.Extensions.OfType<RequestValidationProblemContainer>().FirstOrDefault();

            if (requestValidationError != null)
            {
                // Only the first container is checked, and a container with an empty description
                // raises nothing.
                if (!string.IsNullOrEmpty(requestValidationError.RequestValidationProblemDescription))
                {
                    // A plain Exception is thrown, so callers find the problem code under the
                    // "errCode" key in Data, not in the type.
                    var ex =
                        new Exception(
                            requestValidationError.RequestValidationProblemDescription)
                        {
                            Data =
                                {
                                    {"errCode", requestValidationError.RequestValidationProblemCode}
                                }
                        };

                    throw ex;
                }
            }
        }
    }
}
