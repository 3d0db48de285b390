// A namespace that files of this part import and whose types are declared in other namespaces.
namespace Dorrezo.Sdk.Runtime.Data.Internal
{
}
