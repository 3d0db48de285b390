/*
 * Holds whether an aspect ratio is fixed and what its value is; by default it is fixed at 1.0.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    // Implements IImGearAspectRatio. 
    [StructLayout(LayoutKind.Sequential)]
    internal struct IGAspectRatio : IImGearAspectRatio
    {
        private bool m_bFixed;
        private double m_dValue;

        public bool Fixed
        {
            get { return m_bFixed; }
            set { m_bFixed = value; }
        }

        public double Value
        {
            get { return m_dValue; }
            set { m_dValue = value; }
        }

        // IImGearDisplayObject interface
        public void InitToDefault()
        {
            m_bFixed = true;
            m_dValue = 1.0;
        }

        public void CopyFrom(IImGearDisplayObject src)
        {
            IImGearAspectRatio Obj = (IImGearAspectRatio)src;
            // The source must implement IImGearAspectRatio; after the reset, both Value and Fixed
            // are taken from it.
            InitToDefault();

            Value = Obj.Value;
            Fixed = Obj.Fixed;
        }
    }
}
