// Stand-in for the workstation's recollect module type library (CcRecollect): a recollect test tells
// whether it is still in process.
namespace CcRecollect
{
    public interface IRecollect : CcBase.ITest
    {
        bool InProcess { get; }
    }
}
