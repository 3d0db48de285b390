// Namespaces that files of this part import and whose types are declared in other namespaces of it.
namespace Dorrezo.Sdk.Runtime.Services.Vocab
{
}

namespace Dorrezo.Sdk.Runtime.Services.Internal.Validation
{
}
