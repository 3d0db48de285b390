// Stand-in for the workstation's CardioControl library: the FileLink add-in (249) imports these two
// namespaces and calls nothing in them.
namespace RenbeTor.CardioControl
{
    internal static class NamespaceHolder
    {
    }
}

namespace RenbeTor.CardioControl.AppConfig
{
    internal static class NamespaceHolder
    {
    }
}
