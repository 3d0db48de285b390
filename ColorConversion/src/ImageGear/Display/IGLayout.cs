/*
 * Groups layout settings: image, device and clip rectangles, alignment, aspect ratio, fit mode,
 * and whether the image resolution is used. The rectangle, alignment and aspect ratio objects are
 * owned by the layout and exposed only through getters, so they are changed in place. CopyFrom
 * copies values into these owned objects rather than taking the source's objects.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    using ImageGear.Core;

    // Implements IImGearLayout. 
    [StructLayout(LayoutKind.Sequential)]
    internal struct IGLayout : IImGearLayout
    {
        private IImGearRectangle m_rcImageRect;
        private IImGearRectangle m_rcDeviceRect;
        private IImGearRectangle m_rcClipRect;
        private IImGearAlignment m_Alignment;
        private ImGearFitModes m_nFitMode;
        private IImGearAspectRatio m_AspectRatio;
        private bool m_bUseImageResolution;

        // IImGearDisplayObject interface
        public void InitToDefault()
        {
            m_rcImageRect = new ImGearRectangle();
            m_rcImageRect.Empty();
            m_rcDeviceRect = new ImGearRectangle();
            m_rcDeviceRect.Empty();
            m_rcClipRect = new ImGearRectangle();
            m_rcClipRect.Empty();
            // Assigning the struct to an interface field boxes it, and calling InitToDefault
            // through that field changes the boxed copy the layout keeps, giving a fixed ratio of
            // 1.0 and centered alignment.
            m_AspectRatio = new IGAspectRatio();
            m_AspectRatio.InitToDefault();
            m_Alignment = new IGAlignment();
            m_Alignment.InitToDefault();
            m_nFitMode = ImGearFitModes.FIT_TO_DEVICE;
            m_bUseImageResolution = true;
        }

        public void CopyFrom(IImGearDisplayObject src)
        {
            IImGearLayout Obj = (IImGearLayout)src;
            // The reset replaces every owned object, so any rectangle or setting object fetched
            // from this layout before CopyFrom no longer belongs to it.
            InitToDefault();

            ImageRect.CopyFrom(Obj.ImageRect);
            DeviceRect.CopyFrom(Obj.DeviceRect);
            ClipRect.CopyFrom(Obj.ClipRect);
            AspectRatio.CopyFrom(Obj.AspectRatio);
            Alignment.CopyFrom(Obj.Alignment);
            FitMode = Obj.FitMode;
            UseImageResolution = Obj.UseImageResolution;
        }

        // IImGearLayout methods

        public IImGearRectangle ImageRect
        {
            get { return m_rcImageRect; }
        }

        public IImGearRectangle DeviceRect
        {
            get { return m_rcDeviceRect; }
        }

        public IImGearRectangle ClipRect
        {
            get { return m_rcClipRect; }
        }

        public ImGearFitModes FitMode
        {
            get { return m_nFitMode; }
            set { m_nFitMode = value; }
        }

        public IImGearAspectRatio AspectRatio
        {
            get { return m_AspectRatio; }
        }

        public bool UseImageResolution
        {
            get { return m_bUseImageResolution; }
            set { m_bUseImageResolution = value; }
        }

        public IImGearAlignment Alignment
        {
            get { return m_Alignment; }
        }
    }
}
