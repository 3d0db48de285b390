// Namespaces that files of this part import and whose types are declared in other namespaces.
namespace Dorrezo.Sdk.Runtime.Messaging
{
}

namespace Dorrezo.Sdk.Runtime.Rules
{
}

namespace Dorrezo.Sdk.SureScripts.Impl.Rules
{
}
