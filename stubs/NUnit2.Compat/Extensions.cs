// Stand-in for NUnit 2.x's nunit.framework.extensions assembly: the tests name its namespace
// (using NUnit.Framework.Extensions) and use none of its types.
namespace NUnit.Framework.Extensions
{
    internal static class NamespaceMarker
    {
    }
}
