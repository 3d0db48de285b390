using System;
using ImageGear.Core;

namespace ImageGear.Display
{
	/// <summary>
	/// The settings one drawing pass works from: the display's layout, anti-aliasing, resampling,
	/// background and rotation objects, the zoom factors and scroll bar modes, and the source and
	/// destination rectangles worked out for the pass. It is a struct holding references, so a
	/// plain copy shares the settings objects; CopyFrom copies their contents instead.
	/// </summary>
	internal struct ImGearDisplayParams
	{
		IImGearLayout m_Layout;
		IImGearAntiAlias m_AntiAliasing;
		IImGearColorAntiAlias m_ColorAntiAliasing;
		IImGearResample m_Resampling;
		IImGearBackground m_Background;
		IImGearOrientation m_RotationMode;

		public ImGearZoomComponentInfo ZoomFactorX;
		public ImGearZoomComponentInfo ZoomFactorY;
		public ImGearScrollBarModes ScrollBarHMode;
		public ImGearScrollBarModes ScrollBarVMode;
		public bool IsFlipVertical;

		/// <summary>
		/// An empty source rectangle stands for the whole page, an empty destination for the view.
		/// </summary>
		public ImGearRectangle ValidSrcRect;
		public ImGearRectangle DestRect;
		public ImGearRectangle ValidDestRect;

		public IImGearLayout Layout { get { return m_Layout; } }
		public IImGearAntiAlias AntiAliasing { get { return m_AntiAliasing; } }
		public IImGearColorAntiAlias ColorAntiAliasing { get { return m_ColorAntiAliasing; } }
		public IImGearResample Resampling { get { return m_Resampling; } }
		public IImGearBackground Background { get { return m_Background; } }
		public IImGearOrientation RotationMode { get { return m_RotationMode; } }

		/// <summary>
		/// The members below forward to the layout object and need Init first.
		/// </summary>
		public ImGearFitModes FitMode { get { return m_Layout.FitMode; } set { m_Layout.FitMode = value; } }
		public IImGearAspectRatio FitScale { get { return m_Layout.AspectRatio; } }
		public ImGearAlignmentHModes AlignmentModeX { get { return m_Layout.Alignment.Horizontal; } set { m_Layout.Alignment.Horizontal = value; } }
		public ImGearAlignmentVModes AlignmentModeY { get { return m_Layout.Alignment.Vertical; } set { m_Layout.Alignment.Vertical = value; } }

		/// <summary>
		/// Builds new settings objects at their defaults, a zoom of 1.0 that is not fixed,
		/// automatic scroll bars and empty rectangles.
		/// </summary>
		public void Init()
		{
			m_Layout = new IGLayout(); m_Layout.InitToDefault();
			m_AntiAliasing = new IGAntiAlias(); m_AntiAliasing.InitToDefault();
			m_ColorAntiAliasing = new IGColorAntiAlias(); m_ColorAntiAliasing.InitToDefault();
			m_Resampling = new IGResample(); m_Resampling.InitToDefault();
			m_Background = new IGBackground(); m_Background.InitToDefault();
			m_RotationMode = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

			ZoomFactorX.Fixed = false; ZoomFactorY.Fixed = false;
			ZoomFactorX.Value = 1.0; ZoomFactorY.Value = 1.0;
			ScrollBarHMode = ImGearScrollBarModes.SCROLLBAR_AUTO;
			ScrollBarVMode = ImGearScrollBarModes.SCROLLBAR_AUTO;
			IsFlipVertical = false;

			ValidSrcRect = ImGearRectangle.s_Empty;
			DestRect = ImGearRectangle.s_Empty;
			ValidDestRect = ImGearRectangle.s_Empty;
		}

		/// <summary>
		/// Copies every setting of h into this instance's own objects, building them first when
		/// this instance has none.
		/// </summary>
		public void CopyFrom(ref ImGearDisplayParams h)
		{
			if (m_Layout == null)
				Init();
			m_Layout.CopyFrom(h.m_Layout);
			m_AntiAliasing.CopyFrom(h.m_AntiAliasing);
			m_ColorAntiAliasing.CopyFrom(h.m_ColorAntiAliasing);
			m_Resampling.CopyFrom(h.m_Resampling);
			m_Background.CopyFrom(h.m_Background);
			m_RotationMode.Value = h.m_RotationMode.Value;

			ZoomFactorX = h.ZoomFactorX;
			ZoomFactorY = h.ZoomFactorY;
			ScrollBarHMode = h.ScrollBarHMode;
			ScrollBarVMode = h.ScrollBarVMode;
			IsFlipVertical = h.IsFlipVertical;

			ValidSrcRect = h.ValidSrcRect;
			DestRect = h.DestRect;
			ValidDestRect = h.ValidDestRect;
		}
	}
}
