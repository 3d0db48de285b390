/*
 * HtmlHelper extensions that create MvcMenu instances and test whether the current route matches a
 * given controller and action.
 */
using System;
using System.Web;
using System.Web.Mvc;
namespace GalraNo.Hie.Gateway.Administration.Utils
{
    public static class MvcMenuExtensions
    {
        public static MvcMenu Menu(this HtmlHelper helper)
        {
            return new MvcMenu(helper, string.Empty);
        }

        public static MvcMenu Menu(this HtmlHelper helper, string selectedClass)
        {
            return new MvcMenu(helper, selectedClass);
        }

        public static bool IsActiveMenuItem(this HtmlHelper helper, string targetController, string targetAction)
        {
            // GetRequiredString throws when the route has no controller or action value.
            string controller = helper.ViewContext.RouteData.GetRequiredString("controller").ToLower();
            string action = helper.ViewContext.RouteData.GetRequiredString("action").ToLower();

            // Both sides are lowercased, so the targets "Home" and "Index" match the route
            // home/index.
            return targetController.ToLower().Equals(controller) && action.ToLower().Equals(targetAction.ToLower());
        }
    }
}
