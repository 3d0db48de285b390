/*
 * Holds horizontal and vertical alignment modes, centered on both axes by default.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// IGAlignment implements IImGearAlignment. 
    /// </summary>
    /// 

    [StructLayout(LayoutKind.Sequential)]
    internal struct IGAlignment : IImGearAlignment
    {
        private ImGearAlignmentHModes m_ModeH;
        private ImGearAlignmentVModes m_ModeV;

        public ImGearAlignmentHModes Horizontal
        {
            get { return m_ModeH; }
            set {m_ModeH=value;}
        }

        public ImGearAlignmentVModes Vertical
        {
            get  { return m_ModeV; }
            set { m_ModeV = value; }
        }

        // IImGearDisplayObject methods

        public void InitToDefault()
        {
            m_ModeH = ImGearAlignmentHModes.CENTER;
            m_ModeV = ImGearAlignmentVModes.CENTER;
        }

        public void CopyFrom(IImGearDisplayObject src)
        {
            // The cast throws for a source that does not implement IImGearAlignment; after the
            // reset to defaults, both modes come from the source.
            IImGearAlignment Obj = (IImGearAlignment)src;
            InitToDefault();

            Vertical = Obj.Vertical;
            Horizontal = Obj.Horizontal;
        }
    }
}
