/*
 * Returns a CSS class for a navigation tab when the current route's controller, action and
 * optional route values match the tab's targets, and an empty string otherwise. Three overloads
 * fill in defaults, and all of them end in the five-argument ActiveTabClass.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;

namespace GalraNo.Hie.Gateway.Administration.Utils
{
    /// <summary>
    /// Makes it easy to set active tabs 
    /// </summary>
    public static class TabExtensions
    {
        #region Constants

        /// <summary>
        /// The default css class that will mark the currently active tab
        /// </summary>
        public const string DefaultCssClass = "ui-tabs-selected ui-state-active";

        #endregion Constants

        #region Methods

        public static string ActiveTabClass(this HtmlHelper helper, string targetController, string targetAction)
        {
            // A null action becomes a null array, which later means any action of the controller
            // matches.
            return ActiveTabClass(helper, targetController, targetAction == null ? null : new[] { targetAction });
        }

        public static string ActiveTabClass(this HtmlHelper helper, string targetController, string[] targetActions)
        {
            return ActiveTabClass(helper, targetController, targetActions, DefaultCssClass, null);
        }

        public static string ActiveTabClass(this HtmlHelper helper, string targetController, string[] targetActions, Dictionary<string, string> parameters)
        {
            return ActiveTabClass(helper, targetController, targetActions, DefaultCssClass, parameters);
        }

        public static string ActiveTabClass(this HtmlHelper helper, string targetController, string[] targetActions, string cssClass, Dictionary<string, string> parameters)
        {
            string returnStr = string.Empty;
            string controller = helper.ViewContext.RouteData.GetRequiredString("controller").ToLower();
            string action = helper.ViewContext.RouteData.GetRequiredString("action").ToLower();
            // Lowercased copies let the current action, already lowercased, be found by exact
            // match.
            string[] lowerTargetActions = targetActions == null ? null : Array.ConvertAll(targetActions, s => s.ToLower());

            // The controller must always match. After that, either no action list was given or the
            // current action is in it. For the targets ("Admin", ["Edit","List"]), the route
            // admin/list matches and admin/delete does not.
            if ((targetController.ToLower().Equals(controller) && targetActions == null) ||
                (targetController.ToLower().Equals(controller) && Array.IndexOf(lowerTargetActions, action) > -1))
            {
                if (parameters == null)
                {
                    returnStr = cssClass;
                }
                else
                {
                    // An empty dictionary behaves like null. Otherwise every parameter must equal
                    // the route value with the same key, ignoring case, and null on either side is
                    // read as empty. With {id: "5"}, a route id of "5" yields the class, while a
                    // missing id compares "" with "5" and returns an empty string. Route values
                    // must be strings, since they are cast.
                    if (parameters.Count == 0)
                    {
                        returnStr = cssClass;
                    }
                    else if (parameters.Any(parameter => (parameter.Value == null ? "" : parameter.Value).ToLower() != (helper.ViewContext.RouteData.Values[parameter.Key] == null ? "" : (string)helper.ViewContext.RouteData.Values[parameter.Key]).ToLower()))
                    {
                        return returnStr;
                    }
                    else
                    {
                        returnStr = cssClass;
                    }
                }
            }
            return returnStr;
        }

        #endregion Methods
    }
}
