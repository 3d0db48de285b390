/*
 * Holds one display's settings: layout, antialiasing, color antialiasing, resampling, background,
 * orientation, zoom per axis and scroll mode per axis. ResetToDefaults creates the setting objects
 * and must run before any property or CopyStateFrom is used, because a default-initialized struct
 * holds null references there. The layout-derived properties read and write through the layout
 * object.
 */
using System;
using ImageGear.Core;
using AT_UINT32 = System.UInt32;
using AT_ERROR = System.UInt32;

namespace ImageGear.Display
{
    /// <summary>
    /// Being a struct, a plain assignment copies the references, so both copies then share the same
    /// setting objects; CopyStateFrom avoids that sharing.
    /// </summary>
    struct AT_DISPLAY_GROUP
    {
        IImGearLayout m_Layout;
        IImGearAntiAlias m_Antialiasing;
        IImGearColorAntiAlias m_ColorAntialiasing;
        IImGearResample m_Resampling;
        IImGearBackground m_DisplBackground;
        ImageGear.Core.IImGearOrientation m_Orientation;
        public ImGearZoomComponentInfo m_ZoomH;
        public ImGearZoomComponentInfo m_ZoomV;

        public ImGearScrollBarModes m_ScrollMode_H;
        public ImGearScrollBarModes m_ScrollMode_V;

        /// <summary>
        /// Both groups must have been reset first; object settings go through CopyFrom on this
        /// group's own objects instead of taking h's references.
        /// </summary>
        public void CopyStateFrom(ref AT_DISPLAY_GROUP h)
        {
            m_Layout.CopyFrom(h.Layout);
            m_Antialiasing.CopyFrom(h.m_Antialiasing);
            m_ColorAntialiasing.CopyFrom(h.m_ColorAntialiasing);
            m_Resampling.CopyFrom(h.m_Resampling);
            m_DisplBackground.CopyFrom(h.m_DisplBackground);
            // Only the orientation's Value is transferred.
            m_Orientation.Value = h.Orientation.Value;

            m_ZoomH = h.m_ZoomH;
            m_ZoomV = h.m_ZoomV;

            m_ScrollMode_H = h.m_ScrollMode_H;
            m_ScrollMode_V = h.m_ScrollMode_V;
        }

        public IImGearLayout Layout { get { return m_Layout; } }
        public IImGearAntiAlias AntiAliasing { get { return m_Antialiasing;  } }
        public IImGearColorAntiAlias ColorAntiAliasing { get { return m_ColorAntialiasing; } }
        public IImGearResample Resampling { get { return m_Resampling; } }
        public IImGearBackground Background { get { return m_DisplBackground; } }
        public ImageGear.Core.IImGearOrientation Orientation { get { return m_Orientation;  } }

        public ImageGear.Core.IImGearRectangle ImageRect { get { return m_Layout.ImageRect; } }
        public ImageGear.Core.IImGearRectangle DeviceRect { get { return m_Layout.DeviceRect; } }
        public ImageGear.Core.IImGearRectangle ClipRect { get { return m_Layout.ClipRect; } }
        /// <summary>
        /// On a default-initialized struct, these getters and setters throw because m_Layout is
        /// null.
        /// </summary>
        public ImGearFitModes FitMode { get { return m_Layout.FitMode; } set { m_Layout.FitMode = value; } }
        public IImGearAspectRatio AspectRatio { get { return m_Layout.AspectRatio; } }
        public Boolean UseImageResolution { get { return m_Layout.UseImageResolution; } set { m_Layout.UseImageResolution = value; } }
        public ImGearAlignmentHModes H_Alignment { get { return m_Layout.Alignment.Horizontal; } set { m_Layout.Alignment.Horizontal = value; } }
        public ImGearAlignmentVModes V_Alignment { get { return m_Layout.Alignment.Vertical; } set { m_Layout.Alignment.Vertical = value; } }
        
        public void ResetToDefaults()
        {
            // Replaces every object, so references obtained earlier through the properties no
            // longer belong to this group.
            m_Layout = new IGLayout();    m_Layout.InitToDefault();
            m_Antialiasing = new IGAntiAlias();     m_Antialiasing.InitToDefault();
            m_ColorAntialiasing = new IGColorAntiAlias();    m_ColorAntialiasing.InitToDefault();
            m_Resampling = new IGResample();   m_Resampling.InitToDefault();
            m_DisplBackground = new IGBackground(); m_DisplBackground.InitToDefault();
            m_Orientation = new ImageGear.Core.ImGearOrientation(); m_Orientation.Value = ImageGear.Core.ImGearOrientationModes.TOP_LEFT;

            // Both axes start unfixed at zoom 1.0.
            m_ZoomH.Fixed = false;  m_ZoomV.Fixed = false;  m_ZoomH.Value = 1.0;  m_ZoomV.Value = 1.0;
            m_ScrollMode_H = ImGearScrollBarModes.SCROLLBAR_AUTO;
            m_ScrollMode_V = ImGearScrollBarModes.SCROLLBAR_AUTO;
        }
  }
}
