/*
 * Carries a query's outcome: its status, return type and any exception. The constructors chain to
 * the three-argument form, so a bare response means Success with Leaf and no exception, and the
 * two-argument form keeps Leaf while taking status and exception.
 */
using System;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class BaseQueryResponseBo
    {
        public QueryResponseReturnType QueryResponseReturnType;
        public ResponseStatus QueryResponseStatus;
        public Exception Exception;

        public BaseQueryResponseBo()
            : this(ResponseStatus.Success, QueryResponseReturnType.Leaf, (Exception)null)
        {

        }

        public BaseQueryResponseBo(ResponseStatus queryResponseStatus, Exception exception)
            : this(queryResponseStatus, QueryResponseReturnType.Leaf, exception)
        {
        }

        public BaseQueryResponseBo(ResponseStatus status, QueryResponseReturnType queryResponseReturnType, Exception exception)
        {
            this.QueryResponseStatus = status;
            this.QueryResponseReturnType = queryResponseReturnType;
            this.Exception = exception;
        }
    }
}
