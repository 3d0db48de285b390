/*
 * Holds a resampling method, NONE by default.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// IGResample implements IImGearResample. 
    /// </summary>
    /// 
    [StructLayout(LayoutKind.Sequential)]
    internal struct IGResample : IImGearResample
    {
        private ImGearResampleModes m_nMethod;

        public void InitToDefault()
        {
            m_nMethod=ImGearResampleModes.NONE;

        }

        public void CopyFrom(IImGearDisplayObject src)
        {
            IImGearResample Obj = (IImGearResample)src;
            // The source must implement IImGearResample; after the reset, Method, the only
            // setting, is copied from it.
            InitToDefault();

            Method = Obj.Method;
        }

        // IImGearResample methods
        public ImGearResampleModes Method
        {
            get {return m_nMethod;}
            set {m_nMethod=value;}
        }
    }
}
