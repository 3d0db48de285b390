/*
 * Registers StructureMap mappings: a fresh log4net logger for each ILog request, and the concrete
 * admin channel service factory.
 */
using System;
using log4net;
using StructureMap;
using StructureMap.Configuration.DSL;

namespace GalraNo.Hie.Gateway.Administration.Core
{
	public class ApplicationRegistry : Registry
	{
		public ApplicationRegistry()
		{
			For<ILog>().AlwaysUnique().Use(loggerFactory);
			For<IAdminChannelServiceFactory>().Use<AdminChannelServiceFactory>();
		}

		/// <summary>
		/// Names each logger after the type receiving it, or the requested root type when there is
		/// no parent.
		/// </summary>
		private static Func<IContext, ILog> loggerFactory = new Func<IContext, ILog>(containingInstance => LogManager.GetLogger(containingInstance.ParentType ?? containingInstance.RootType));
	}
}
