namespace GalraNo.Hie.Xds.Core
{
	using System;
	using System.ServiceModel;
	using GalraNo.Core.Logging;
	using GalraNo.Hie.Core.Extensions;

    /// <summary>
    /// Sets request id.
    /// </summary>
    public class RequestIdHandler
    {
	    private readonly ICoreLogger logger;

		/// <summary>
		/// Initializes a new instance of the <see cref="RequestIdHandler"/> class.
		/// </summary>
		/// <param name="logger">logger.</param>
	    public RequestIdHandler(ICoreLogger logger)
	    {
		    this.logger = logger;
	    }

        /// <summary>Sets the request id.</summary>
        /// <param name="request">The request.</param>
        /// <exception cref="System.ArgumentNullException">request</exception>
	    public void SetRequestId(dynamic request)
        {
             if (request == null)
            {
                throw new ArgumentNullException("request");
            }

            // The runtime type name is only logged; the request is dynamic, so any object exposing
            // an id member is accepted and a missing id fails at run time.
            string type = request.GetType().ToString();

	        this.logger.Trace("Setting request ID for the object type '{0}'".FormatStr(type));

            // Needs an active WCF operation; outside a service call OperationContext.Current is
            // null and this throws.
            OperationContext.Current.Extensions.Add(new XdsRequestContext(request.id));
        }
    }
}
