// Properties of the control's dispatch interface that the part's files lacked and the AxHost wrapper (109) reads and writes; DispIds and types as the wrapper names them.
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BIOAUTHLib
{
    public partial interface _DBioAuth
    {
        [DispId(1)] int lLoadedFlag { get; set; }
        [DispId(17)] [ComAliasName("System.UInt32")] uint BackgroundColor { get; set; }
        [DispId(18)] [ComAliasName("System.UInt32")] uint TextColor { get; set; }
        [DispId(19)] [ComAliasName("System.UInt32")] uint TextBgColor { get; set; }
        [DispId(20)] [ComAliasName("System.UInt32")] uint FingerColor { get; set; }
    }

    public partial class BioAuthClass
    {
        [DispId(1)] public virtual extern int lLoadedFlag { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(17)] [ComAliasName("System.UInt32")] public virtual extern uint BackgroundColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(18)] [ComAliasName("System.UInt32")] public virtual extern uint TextColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(19)] [ComAliasName("System.UInt32")] public virtual extern uint TextBgColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(20)] [ComAliasName("System.UInt32")] public virtual extern uint FingerColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
}
