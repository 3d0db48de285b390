/*
 * Holds an anti-aliasing method and its threshold; the defaults are SCALE_TO_GRAY with a threshold
 * of 50.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    // Implements IImGearAntiAlias. 
    [StructLayout(LayoutKind.Sequential)]
    internal struct IGAntiAlias : IImGearAntiAlias
    {
        private ImGearAliasModes m_nMethod;
        private int m_lThreshold;
        
        // IImGearDisplayObject interface
        public void InitToDefault()
        {
            m_nMethod=ImGearAliasModes.SCALE_TO_GRAY;
            m_lThreshold=50;
        }

        public void CopyFrom(IImGearDisplayObject src)
        {
            IImGearAntiAlias Obj = (IImGearAntiAlias)src;
            // Defaults are set first, and then both values are taken from the source, which must
            // implement IImGearAntiAlias or the cast above throws.
            InitToDefault();

            Method = Obj.Method;
            Threshold = Obj.Threshold;
        }

        // IImGearAntialias interface methods.

        public ImGearAliasModes Method
        {
            get {return m_nMethod;}
            set { m_nMethod=value;}
        }

        public int Threshold
        {
            get { return m_lThreshold; }
            set { m_lThreshold = value; }
        }
    }
}
