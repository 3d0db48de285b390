// Stand-in for the workstation's ambulatory blood-pressure module type library (CcAbp): an ABP test
// tells whether its recording is still in process.
namespace CcAbp
{
    public interface IABP : CcBase.ITest
    {
        bool InProcess { get; }
    }
}
