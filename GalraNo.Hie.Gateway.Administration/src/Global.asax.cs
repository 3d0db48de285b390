/*
 * Starts the MVC application by registering areas, a global error filter and the routes, building
 * the StructureMap container, installing a StructureMap-backed controller factory and loading
 * log4net settings from the application config.
 */
using System.Web.Mvc;
using System.Web.Routing;
using log4net.Config;
using GalraNo.Hie.Gateway.Administration.Core;

namespace GalraNo.Hie.Gateway.Administration
{
    public class MvcApplication : System.Web.HttpApplication
    {
        public static void RegisterGlobalFilters(GlobalFilterCollection filters)
        {
            filters.Add(new HandleErrorAttribute());
        }

        /// <summary>
        /// Token has no default, so it is always the first segment: /abc/Users/Edit/5 binds token
        /// abc, controller Users, action Edit and id 5, while /abc alone falls back to Home/Index.
        /// </summary>
        public static void RegisterRoutes(RouteCollection routes)
        {
            routes.IgnoreRoute("{resource}.axd/{*pathInfo}");

            // Default
            routes.MapRoute(
                "Default",
                // Route name
                "{token}/{controller}/{action}/{id}",
                // URL with parameters
                new { controller = "Home", action = "Index", id = UrlParameter.Optional } // Parameter defaults
                );
        }

        protected void Application_Start()
        {
            AreaRegistration.RegisterAllAreas();

            RegisterGlobalFilters(GlobalFilters.Filters);
            RegisterRoutes(RouteTable.Routes);
            Bootstrapper.ConfigureStructureMap();
            ControllerBuilder.Current.SetControllerFactory(new StructureMapControllerFactory());
            XmlConfigurator.Configure();
        }
    }
}
