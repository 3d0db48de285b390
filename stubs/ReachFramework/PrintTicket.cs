// Stand-in for WPF's System.Printing.PrintTicket (ReachFramework), which Mono does not ship. The
// printer preference (148) only holds one in a field and hands it on; nothing here prints.
[assembly: System.Reflection.AssemblyVersion("4.0.0.0")]

namespace System.Printing
{
    public sealed class PrintTicket
    {
    }
}
