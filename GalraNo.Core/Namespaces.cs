// Namespaces that callers import (using) while taking nothing from them that this library could yet
// identify: each holds one internal marker so that the using directive resolves. Members go here
// once a caller is seen to use them.

namespace GalraNo.Core.Api.Model { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Api.Query { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Application { internal static class NamespaceMarker { } }
namespace GalraNo.Core.BaseClasses { internal static class NamespaceMarker { } }
namespace GalraNo.Core.BaseData { internal static class NamespaceMarker { } }
namespace GalraNo.Core.ClientLibrary { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Collections { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Concurrency.BusinessRules { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Config { internal static class NamespaceMarker { } }
namespace GalraNo.Core.ConfigMgr { internal static class NamespaceMarker { } }
namespace GalraNo.Core.ConfigurationSettings { internal static class NamespaceMarker { } }
namespace GalraNo.Core.CoreRE3 { internal static class NamespaceMarker { } }
namespace GalraNo.Core.DI { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Data { internal static class NamespaceMarker { } }
namespace GalraNo.Core.DataAccess { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Debugging { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Diagnostics { internal static class NamespaceMarker { } }
namespace GalraNo.Core.EM { internal static class NamespaceMarker { } }
namespace GalraNo.Core.EmailEngine { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Env { internal static class NamespaceMarker { } }
namespace GalraNo.Core.EventLogging { internal static class NamespaceMarker { } }
namespace GalraNo.Core.ExceptionMgmt { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Exceptions { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Global.Authentication { internal static class NamespaceMarker { } }
namespace GalraNo.Core.IO { internal static class NamespaceMarker { } }
namespace GalraNo.Core.JSON { internal static class NamespaceMarker { } }
namespace GalraNo.Core.LogManagement { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Logging.Extensions { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Messaging { internal static class NamespaceMarker { } }
namespace GalraNo.Core.NGConfiguration { internal static class NamespaceMarker { } }
namespace GalraNo.Core.NGDataUtils { internal static class NamespaceMarker { } }
namespace GalraNo.Core.NGException { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Net.BITS { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Network.Http { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Notifications { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Organization { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Properties { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Resource { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Resources { internal static class NamespaceMarker { } }
namespace GalraNo.Core.RosettaAPI.Rosetta_OpenUI { internal static class NamespaceMarker { } }
namespace GalraNo.Core.RosettaAPI.Rosetta_OpenUI.Rosetta_MessageHolderClasses { internal static class NamespaceMarker { } }
namespace GalraNo.Core.SQLDataAccess { internal static class NamespaceMarker { } }
namespace GalraNo.Core.SafeTypeWrappers { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Schema { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Security { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Security.Authorization { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Security.ClaimsPrincipals { internal static class NamespaceMarker { } }
namespace GalraNo.Core.SmartForms { internal static class NamespaceMarker { } }
namespace GalraNo.Core.UITypeHandling { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Utilities { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Utility { internal static class NamespaceMarker { } }
namespace GalraNo.Core.Web { internal static class NamespaceMarker { } }
namespace GalraNo.Core.WebApp { internal static class NamespaceMarker { } }
namespace GalraNo.Core.WindowsFormsUtilities { internal static class NamespaceMarker { } }

namespace GalraNo.Core.Common
{
    /// <summary>Named by callers through an alias (using Common = GalraNo.Core.Common.Common); no member is used.</summary>
    public static class Common { }
}

namespace GalraNo.Core.AgentInfoMgr
{
    /// <summary>Named by callers through an alias (using NGConfig = GalraNo.Core.AgentInfoMgr.NGConfig); no member is used.</summary>
    public static class NGConfig { }
}
