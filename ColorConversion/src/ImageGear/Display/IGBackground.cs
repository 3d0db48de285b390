/*
 * Holds a background mode and two colors; InitToDefault sets PATTERN mode, a grey background of
 * 127, 127, 127 and a foreground of 0, 127, 0.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    using ImageGear.Core;

    // Implements IImGearBackground. 
    [StructLayout(LayoutKind.Sequential)]
    internal struct IGBackground : IImGearBackground
    {
        private IImGearRGBQuad m_bgColor;
        private IImGearRGBQuad m_fgColor;
        private ImGearBackgroundModes m_nMode;

        // IImGearDisplayObject interface
        public void InitToDefault()
        {
            m_nMode           = ImGearBackgroundModes.PATTERN;
            m_bgColor         = new ImGearRGBQuad();
            m_fgColor         = new ImGearRGBQuad();
            m_bgColor.Blue    = (byte)127;
            m_bgColor.Green   = (byte)127;
            m_bgColor.Red     = (byte)127;
            m_fgColor.Blue    = (byte)0;
            m_fgColor.Green   = (byte)127;
            m_fgColor.Red     = (byte)0;
        }

        public void CopyFrom(IImGearDisplayObject src)
        {
            IImGearBackground Obj = (IImGearBackground)src;
            // The reset creates the color objects, so even on a struct that was never initialized,
            // Color is not null when the lines below write into it.
            InitToDefault();

            Mode = Obj.Mode;
            // Color returns the background color object, so these assignments change it in place;
            // only the mode and these three channels are copied from the source.
            Color.Red = Obj.Color.Red;
            Color.Green = Obj.Color.Green;
            Color.Blue = Obj.Color.Blue;
        }

        // IImGearBackground methods

        public ImGearBackgroundModes Mode
        {
            get {return m_nMode;}
            set {m_nMode=value;}
        }

        public IImGearRGBQuad Color
        {
            get { return m_bgColor; }  
        }
    }
}
