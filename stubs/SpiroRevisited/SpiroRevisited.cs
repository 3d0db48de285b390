// Stand-in for the workstation's spirometry module type library (SpiroRevisited): a spirometry test and
// the efforts recorded for it.
namespace SpiroRevisited
{
    public interface IEfforts
    {
        int Count { get; }
    }

    public interface ISpiro : CcBase.ITest
    {
        object Efforts { get; }
    }
}
