/*
 * Holds a color anti-aliasing method, NONE by default.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    // Implements IImGearColorAntiAlias. 
    [StructLayout(LayoutKind.Sequential)]
    internal struct IGColorAntiAlias : IImGearColorAntiAlias
    {
        private ImGearColorAliasModes m_nMethod;
        
        // IImGearDisplayObject interface
        public void InitToDefault()
        {
            m_nMethod=ImGearColorAliasModes.NONE;
        }

        public void CopyFrom(IImGearDisplayObject src)
        {
            IImGearColorAntiAlias Obj = (IImGearColorAntiAlias)src;
            // The source must implement IImGearColorAntiAlias; after the reset, Method is the only
            // value copied from it.
            InitToDefault();

            Method = Obj.Method;
        }

        // IImGearColorAntiAlias interface methods.

        public ImGearColorAliasModes Method
        {
            get { return m_nMethod; }
            set { m_nMethod = value; }
        }
    }
}
