/*
 * Controller factory that builds controllers through the StructureMap container, so their
 * constructor dependencies come from the container.
 */
using System;
using System.Web.Mvc;
using System.Web.Routing;
using StructureMap;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    public class StructureMapControllerFactory : DefaultControllerFactory
    {
        protected override IController GetControllerInstance(RequestContext requestContext, Type controllerType)
        {
            // A null type means no controller matched the request; the base class handles that
            // case by raising a not-found error.
            return controllerType == null
                       ? base.GetControllerInstance(requestContext, controllerType)
                       : ObjectFactory.GetInstance(controllerType) as IController;
        }
    }
}
