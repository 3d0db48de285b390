using System.Linq;
using System.Web.Mvc;
using System.Web.Routing;
using log4net;
using GalraNo.Hie.Core;

namespace GalraNo.Hie.Gateway.Administration.Core.ActionFilters
{
    /// <summary>
    /// Attribute for action filters
    /// </summary>
    public class LogActionFilterAttribute : ActionFilterAttribute
    {
        /// <summary>
        /// A single static logger is shared by all filter instances and all requests.
        /// </summary>
        private static readonly ILog Logger = LogManager.GetLogger(typeof (LogActionFilterAttribute));

        /// <summary>
        /// Called before the action method is invoked.
        /// </summary>
        /// <param name="filterContext">Information about the current request and action.</param>
        public override void OnActionExecuting(ActionExecutingContext filterContext)
        {
            // Each argument is dumped to a depth of 3, so deeper object graphs are cut off in the
            // log. The dump runs for every action the filter covers, which can be costly when
            // large models are posted.
            Log("OnActionExecuting", filterContext.RouteData);

            filterContext.ActionParameters.ToList().ForEach(p =>
            {
                Logger.DebugFormat("Dump of {0}:", p.Key);
                ObjectDumper.Write(p.Value, 3, Logger);
            });
        }

        /// <summary>
        /// Called after the action method is invoked.
        /// </summary>
        /// <param name="filterContext">Information about the current request and action result.</param>
        public override void OnActionExecuted(ActionExecutedContext filterContext)
        {
            Log("OnActionExecuted", filterContext.RouteData);
            // Only the exception message and stack are logged; the filter does not mark the
            // exception handled, so normal error handling still runs.
            if (filterContext.Exception != null)
            {
                Logger.Error(filterContext.Exception.Message, filterContext.Exception);
            }
        }

        /// <summary>
        /// Called before the action result executes.
        /// </summary>
        /// <param name="filterContext">Information about the current request and action result.</param>
        public override void OnResultExecuting(ResultExecutingContext filterContext)
        {
            Log("OnResultExecuting", filterContext.RouteData);
        }

        /// <summary>
        /// Called after the action result executes.
        /// </summary>
        /// <param name="filterContext">Information about the current request and action result.</param>
        public override void OnResultExecuted(ResultExecutedContext filterContext)
        {
            Log("OnResultExecuted", filterContext.RouteData);
            if (filterContext.Exception != null)
            {
                Logger.Error(filterContext.Exception.Message, filterContext.Exception);
            }
        }

        /// <summary>
        /// Missing route values format as empty text, because string.Format prints null as nothing.
        /// </summary>
        private static void Log(string methodName, RouteData routeData)
        {
            var controllerName = routeData.Values["controller"];
            var actionName = routeData.Values["action"];
            var message = string.Format("{0} controller:{1} action:{2}", methodName, controllerName, actionName);
            Logger.Debug(message);
        }

    }

}
