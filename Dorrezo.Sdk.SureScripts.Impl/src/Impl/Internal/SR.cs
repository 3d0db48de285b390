namespace Dorrezo.Sdk.SureScripts.Impl.Internal
{
    /// <summary>
    /// Message texts of this module.
    /// </summary>
    internal static class SR
    {
        /// <summary>
        /// The connector answered with a message of a type the operation does not expect.
        /// </summary>
        internal static string ExceptionInvalidResponse
        {
            get { return "The connector returned an invalid response."; }
        }

        internal static string Exception_UpdateRepositoryFailure
        {
            get { return "The repository could not be updated from the connector."; }
        }

        /// <summary>
        /// {0}: the type of the service qualifier found in the context.
        /// </summary>
        internal static string WseSscCommandStrategy_InvalidServiceQualifier
        {
            get { return "The service qualifier '{0}' is not an InfrastructureServiceQualifier."; }
        }
    }
}
