using System;
using App.Metadata;

namespace ImageGear.Core
{
#if VECTOR_ORIENTATION_ENUM // ImGearOrientationModes of another version: the one in ImGearTypes.Public.cs is built
	/// <summary>
	/// Enumerates vector orientation options.
	/// </summary>
	public enum ImGearOrientationModes 
	{
		/// <summary>
		/// Draw without orientation correction.
		/// </summary>
		Normal			= 0,
		/// <summary>
		/// Draw apply horizontal mirror effect.
		/// </summary>
		MirroredHoriz	= 1,

		/// <summary>
		/// Draw apply vertical mirror effect.
		/// </summary>
		MirroredVert	= 2
	}
#endif

    /// <summary>
    /// Rendering context passed to AcceptDraw. It holds the target, the device rectangle, the
    /// orientation, the background colour and an optional content buffer.
    /// </summary>
    internal struct IGVectorDraw : IRenderContext
    {
        private IGraphicsTarget m_Graphics;

        public IGraphicsTarget Graphics
        {
            get { return m_Graphics; }
            set 
            { 
                m_Graphics = value;
            }
        }

        private IImGearRectangle m_DeviceRect;

        public IImGearRectangle DeviceRect
        {
            get { return m_DeviceRect; }
        }

        private IImGearRectangle m_WindowRect;

        public IImGearRectangle WindowRect
        {
            get { return m_WindowRect; }
        }

        // Orientation options. (Please see related enum above.)

        private ImGearOrientationModes  m_OrientationMode;

        public ImGearOrientationModes OrientationMode
        {
            get { return m_OrientationMode; }
            set 
            { 
                m_OrientationMode = value;
            }
        }

        // Background color.

        private byte m_BkRed;

        public byte BkRed
        {
            get { return m_BkRed; }
            set { m_BkRed = value; }
        }

        private byte m_BkGreen;

        public byte BkGreen
        {
            get { return m_BkGreen; }
            set { m_BkGreen = value; }
        }

        private byte m_BkBlue;

        public byte BkBlue
        {
            get { return m_BkBlue; }
            set { m_BkBlue = value; }
        }

        private bool m_IsBkGnd;

        public bool IsBkGnd
        {
            get { return m_IsBkGnd; }
            set { m_IsBkGnd = value; }
        }

        private IntPtr m_HWND;

        public IntPtr HWND 
        {
            get { return m_HWND; }
            set { m_HWND = value; }
        }

        private byte[] m_Content;

        public byte[] Content
        {
            get { return m_Content; }
            set { m_Content = value; }
        }

        private int m_ContentOffset;

        public int ContentOffset
        {
            get { return m_ContentOffset; }
            set { m_ContentOffset = value; }
        }

        private int m_RenderingDepth;

        /// <summary>
        /// Gets or sets the rendering depth, in bits per pixel.
        /// </summary>
        public int RenderingDepth
        {
            get { return m_RenderingDepth; }
            set { m_RenderingDepth = value; }
        }

        /// <summary>
        /// A struct constructor must set every field. The defaults are a black background that is
        /// drawn, no window handle, no content buffer and 32 bits per pixel.
        /// </summary>
        public IGVectorDraw(IGraphicsTarget Graphics, ImGearRectangle DeviceRect, ImGearOrientationModes OrientationMode)
        {
            m_Graphics = Graphics;
            m_DeviceRect = DeviceRect;
            // The window rectangle starts empty and has no setter, so it stays empty for values
            // made by this constructor.
            m_WindowRect = new ImGearRectangle();
            m_OrientationMode = OrientationMode;

            m_BkRed = 0;
            m_BkGreen = 0;
            m_BkBlue = 0;
            // Background painting is on by default; set IsBkGnd to false to turn it off.
            m_IsBkGnd = true;

            m_HWND = IntPtr.Zero;

            // ContentOffset only has meaning once Content is set.
            m_Content = null;
            m_ContentOffset = 0;

            m_RenderingDepth = 32;
        }
    }

   

    /// <summary>
    /// Crop settings passed to AcceptCrop. The rectangle has no setter, so it is fixed at
    /// construction.
    /// </summary>
    internal struct IGVectorCrop : IBoundedObject
    {
        private IImGearRectangle m_Rect;
        
        public IImGearRectangle Rect
        {
            get 
            { 
                return m_Rect; 
            }
        }

        /// <summary>
        /// Width and height are given, not the right and bottom edges.
        /// </summary>
        public IGVectorCrop(int Left, int Top, int Width, int Height)
        {
            m_Rect = new ImGearRectangle(Left, Top, Width, Height);            
        }

        public IGVectorCrop(ImGearRectangle Rect)
        {
            m_Rect = new ImGearRectangle(Rect);
        }

    }

    /// <summary>
    /// Rotation settings passed to AcceptRotate.
    /// </summary>
    internal struct IGVectorRotate : IRotationSettings
    {
        private double m_Angle;

        public double Angle
        {
            get { return m_Angle; }
            set { m_Angle = value; }
        }

        private bool m_Expand;

        public bool Expand
        {
            get { return m_Expand; }
            set { m_Expand = value; }
        }


        public IGVectorRotate(double Angle)
        {
            m_Angle = Angle;
            // Expand starts false and has to be set explicitly.
            m_Expand = false;
        }
    }


    /// <summary>
    /// Represents a page that contains vector data 
    /// </summary>
    public abstract class ImGearVectorPage : ImGearPage, ICloneable
    {
        /// <summary>IImGearPage.Clone</summary>
        public abstract override ImGearPage Clone();
        
        #region Vector specific ImGearPage utilities

        /// <summary>
        /// The base returns null, so callers must handle a null page unless a subclass overrides
        /// this.
        /// </summary>
        internal virtual ImGearRasterPage CreateRasterPage()
        {
            return null;
        }

        // The page display's name for CreateRasterPage.
        internal ImGearRasterPage GetRasterPage()
        {
            return CreateRasterPage();
        }
        internal abstract void AcceptCrop(IBoundedObject Parameter);

        internal abstract void AcceptDraw(IRenderContext Parameter);

        /// <summary>IImGearPage.Rasterize</summary>
        public abstract ImGearRasterPage Rasterize();

        internal abstract void AcceptRotate(IRotationSettings Parameter);

        internal virtual void SetResolution(int horizontal, int vertical)
        {   
        }

        internal virtual void SetClipBounds(int left, int top, int width, int height)
        {   
        }

        /// <summary>
        /// SaveState returns null and RestoreState does nothing in the base, so the pair does
        /// nothing unless overridden.
        /// </summary>
        internal virtual object SaveState() 
        {
            return null;
        }
        
        internal virtual void RestoreState(object state, object result){}

        #endregion

        #region ICloneable Members
        object ICloneable.Clone()
        {
            return this.Clone();
        }
        #endregion

        /// <summary>
        /// Gets the rendering depth, in bits per pixel.
        /// </summary>
        internal virtual int RenderingDepth
        {
            // Reports the depth of the attached DIB, or 0 when no DIB is present.
            get
            {
                if (this.DIB != null)
                    return this.DIB.BitDepth;
                else
                    return 0;
            }
        }
    }
}
