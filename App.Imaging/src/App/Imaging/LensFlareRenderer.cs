/*
 * Renders a lens-flare effect into an image in place: a main glow with streaks around a reference
 * point, plus secondary circles and rainbow rings placed along the line from that point through
 * the image centre. Apply builds a renderer, and its constructor caches the pixel array, the
 * channel limits and the flare direction. DrawFlare then draws each element in turn. Each element
 * first builds an intensity profile (m_arr for circles, arr for rainbows) that its drawing method
 * reads, so the profile step must come before the draw. All drawing goes through applyPixel, which
 * blends a colour into a pixel and only ever raises channel values.
 */
using App.Metadata;
using System;


using ImageGear.Core;
using ImageGear.Processing;
using BagOperations;

namespace App.Imaging
{
/// <summary>
/// The base region supplies the Left, Top, Right, Bottom bounds and the Width, Height used to clip
/// every draw. The constructor is private, so each instance serves one Apply call.
/// </summary>
internal class LensFlareRenderer: ColorConversion.SourceRegion
{
    /// <summary>
    /// These stay null until InitPresets runs. They are public mutable statics, so a change made
    /// through one is seen by every later Apply call that passes it.
    /// </summary>
    public static LensSettings DefaultLens = null;
    public static LensSettings InvertedLens = null;
    public static LensSettings SmallHaloLens = null;
    public static LensSettings WarmLens = null;

    /// <summary>
    /// Settings for this run. setDistrib and the drawing methods read Amount, Factor, Enabled and
    /// the circle and rainbow entries from it.
    /// </summary>
    private LensSettings m_lensFlare;
    /// <summary>
    /// Reference point in pixel coordinates. Every flare element is placed on the line from here
    /// through the image centre.
    /// </summary>
    private int ref_x;
    private int ref_y;
    private int half_width;
    private int half_height;
    /// <summary>
    /// 100 times the image half-diagonal in pixels. Every radius and width in the settings is
    /// multiplied by it, so sizes scale with the image. For 800x600 the half-diagonal is 500 and
    /// this is 50000, so a radius of 0.005 gives 250 pixels.
    /// </summary>
    private int jsqrt100;
    /// <summary>
    /// Radial intensity profile of the circle being drawn, indexed by whole-pixel distance from its
    /// centre. Its length minus one is the circle radius, so setDistrib must fill it before
    /// DrawCircle or drawLight runs.
    /// </summary>
    private double[] m_arr;
    /// <summary>
    /// Unit vector from the reference point toward the image centre: horiz_dir holds its y
    /// component and verti_dir its x component.
    /// </summary>
    private double horiz_dir;
    private double verti_dir;
    /// <summary>
    /// Rainbow table resampled by DrawRainbow to one row per pixel of ring width. Each row holds
    /// three colour values and an intensity weight.
    /// </summary>
    private double[][] arr;
    private ArrayDIB m_dib;
    /// <summary>
    /// The constructor sets at most one of these typed views of the pixel buffer, matching depth
    /// and signedness; the rest stay null.
    /// </summary>
    private sbyte[] m_8signedData;
    private byte[] m_8unsignedData;
    private short[] m_16signedData;
    private ushort[] m_16unsignedData;
    private int[] m_32signedData;
    private uint[] m_32unsignedData;
    /// <summary>
    /// Per-channel value limits for depths up to 16 bits. The long versions below serve 32-bit
    /// images, where the shift 1 &lt;&lt; 32 does not fit an int.
    /// </summary>
    private int[] m_max;
    private int[] m_min;
    private long[] m_maxL;
    private long[] m_minL;

    /// <summary>
    /// Builds the four presets once; a later call returns at once because DefaultLens is already
    /// set. Array entries are filled field by field without new, so the element types are value
    /// types.
    /// </summary>
    public static void InitPresets()
    {
        if( DefaultLens != null ) return;    // LensFlare already intialized

        DefaultLens = new LensSettings();

        DefaultLens.CircleLens.rgbFill    = new double[] { 1,1,1 };
        DefaultLens.CircleLens.radius     = 0.005;  
        DefaultLens.CircleLens.distance   = 0.0;
        DefaultLens.CircleLens.HorizontalScale = 0.2;   
        DefaultLens.CircleLens.VerticalScale   = 0.1;
        DefaultLens.CircleLens.Exponent        = 0.2; 

        // Each entry's distance places it on the axis from the reference point (0) through the
        // image centre (1) and beyond. Its radius, HorizontalScale, VerticalScale and Exponent
        // feed setDistrib.
        DefaultLens.CircleLenses    = new AT_LENS_CIRCLE[13];    // Circles count

        DefaultLens.CircleLenses[0].rgbFill     = new double[]{ 1,1,0};
        DefaultLens.CircleLenses[0].radius      = 0.0002;      
        DefaultLens.CircleLenses[0].distance    = -0.1;
        DefaultLens.CircleLenses[0].HorizontalScale =  0.005;  
        DefaultLens.CircleLenses[0].VerticalScale   =  0.05;    
        DefaultLens.CircleLenses[0].Exponent        =  2.0; 

        DefaultLens.CircleLenses[1].rgbFill     = new double[]{ 0,0,1};
        DefaultLens.CircleLenses[1].radius      = 0.0001;      
        DefaultLens.CircleLenses[1].distance    =  0.35;
        DefaultLens.CircleLenses[1].HorizontalScale =  0.08;  
        DefaultLens.CircleLenses[1].VerticalScale   =  0.5;      
        DefaultLens.CircleLenses[1].Exponent        =  2.0;      

        DefaultLens.CircleLenses[2].rgbFill     = new double[]{ 0,0,1};
        DefaultLens.CircleLenses[2].radius      = 0.0005;      
        DefaultLens.CircleLenses[2].distance    =  0.5;
        DefaultLens.CircleLenses[2].HorizontalScale =  0.04;  
        DefaultLens.CircleLenses[2].VerticalScale   =  0.003;     
        DefaultLens.CircleLenses[2].Exponent        =  3.0;      

        DefaultLens.CircleLenses[3].rgbFill     = new double[]{ 0,0,1};
        DefaultLens.CircleLenses[3].radius      = 0.0003;      
        DefaultLens.CircleLenses[3].distance    =  0.65;
        DefaultLens.CircleLenses[3].HorizontalScale =  0.06;  
        DefaultLens.CircleLenses[3].VerticalScale   =  0.05;    
        DefaultLens.CircleLenses[3].Exponent        =  1.0;   

        DefaultLens.CircleLenses[4].rgbFill     = new double[]{ 0,0,1};
        DefaultLens.CircleLenses[4].radius      = 0.0005;      
        DefaultLens.CircleLenses[4].distance    =  0.75;
        DefaultLens.CircleLenses[4].HorizontalScale =  0.4 ;  
        DefaultLens.CircleLenses[4].VerticalScale   = -0.2;      
        DefaultLens.CircleLenses[4].Exponent        =  2.0;   

        DefaultLens.CircleLenses[5].rgbFill     = new double[]{ 0,1,1};   
        DefaultLens.CircleLenses[5].radius      = 0.0008;      
        DefaultLens.CircleLenses[5].distance    =  1.0; 
        DefaultLens.CircleLenses[5].HorizontalScale =  0.2 ;  
        DefaultLens.CircleLenses[5].VerticalScale   = -0.2;      
        DefaultLens.CircleLenses[5].Exponent        =  3.0;   

        DefaultLens.CircleLenses[6].rgbFill     = new double[]{ 0,1,1};   
        DefaultLens.CircleLenses[6].radius      = 0.0005;      
        DefaultLens.CircleLenses[6].distance    =  1.25; 
        DefaultLens.CircleLenses[6].HorizontalScale =  0.3 ;  
        DefaultLens.CircleLenses[6].VerticalScale   = -0.5;      
        DefaultLens.CircleLenses[6].Exponent        =  4.0;   

        DefaultLens.CircleLenses[7].rgbFill     = new double[]{ 1,1,0};
        DefaultLens.CircleLenses[7].radius      = 0.0007;      
        DefaultLens.CircleLenses[7].distance    =  1.42;
        DefaultLens.CircleLenses[7].HorizontalScale =  0.02;  
        DefaultLens.CircleLenses[7].VerticalScale   =  0.0002;   
        DefaultLens.CircleLenses[7].Exponent        =  3.0;   

        DefaultLens.CircleLenses[8].rgbFill     = new double[]{ 1,1,0};
        DefaultLens.CircleLenses[8].radius      = 0.001;      
        DefaultLens.CircleLenses[8].distance    =  1.45;
        DefaultLens.CircleLenses[8].HorizontalScale =  0.02;  
        DefaultLens.CircleLenses[8].VerticalScale   =  0.0002;  
        DefaultLens.CircleLenses[8].Exponent        =  3.0;   

        DefaultLens.CircleLenses[9].rgbFill     = new double[]{ 1,1,0};
        DefaultLens.CircleLenses[9].radius      = 0.0003;      
        DefaultLens.CircleLenses[9].distance    =  1.5;
        DefaultLens.CircleLenses[9].HorizontalScale =  0.02;  
        DefaultLens.CircleLenses[9].VerticalScale   =  0.004;   
        DefaultLens.CircleLenses[9].Exponent        =  3.0;   

        DefaultLens.CircleLenses[10].rgbFill    = new double[]{ 0,1,1};
        DefaultLens.CircleLenses[10].radius     = 0.0004;      
        DefaultLens.CircleLenses[10].distance   =  1.62;
        DefaultLens.CircleLenses[10].HorizontalScale =  0.05;  
        DefaultLens.CircleLenses[10].VerticalScale   =  0.001;   
        DefaultLens.CircleLenses[10].Exponent        =  4.0;   

        DefaultLens.CircleLenses[11].rgbFill    = new double[]{ 0,0,1};
        DefaultLens.CircleLenses[11].radius     = 0.0004;      
        DefaultLens.CircleLenses[11].distance   =  1.64;
        DefaultLens.CircleLenses[11].HorizontalScale =  0.8;   
        DefaultLens.CircleLenses[11].VerticalScale   = -0.5;      
        DefaultLens.CircleLenses[11].Exponent        =  0.5;   

        DefaultLens.CircleLenses[12].rgbFill    = new double[]{ 1,1,0};
        DefaultLens.CircleLenses[12].radius     = 0.0012;      
        DefaultLens.CircleLenses[12].distance   =  1.9;
        DefaultLens.CircleLenses[12].HorizontalScale =  0.002; 
        DefaultLens.CircleLenses[12].VerticalScale   =  0.00001;   
        DefaultLens.CircleLenses[12].Exponent        =  4.0;   

        // Rainbow radius and width are fractions that jsqrt100 scales into pixels. Alpha sets ring
        // intensity before Factor is applied.
        DefaultLens.RainbowLenses   = new AT_LENS_RAINBOW[3]; // Rainbows count

        DefaultLens.RainbowLenses[0].radius     = 0.0005;      
        DefaultLens.RainbowLenses[0].distance   = 0.0;
        DefaultLens.RainbowLenses[0].width      = 0.0005; 
        DefaultLens.RainbowLenses[0].alpha      = 0.2;   

        DefaultLens.RainbowLenses[1].radius     = 0.0012;      
        DefaultLens.RainbowLenses[1].distance   = 1.75;
        DefaultLens.RainbowLenses[1].width      = 0.0003; 
        DefaultLens.RainbowLenses[1].alpha      = 0.03;   

        DefaultLens.RainbowLenses[2].radius     = 0.003;      
        DefaultLens.RainbowLenses[2].distance   = 2.0;
        DefaultLens.RainbowLenses[2].width      = 0.0006; 
        DefaultLens.RainbowLenses[2].alpha      = 0.05;   

        // False selects the round main glow with random streaks and radially shaded circles. True
        // selects hexagonal shapes and the three-direction star.
        DefaultLens.Enabled = false;
        
        InvertedLens = new LensSettings();

        InvertedLens.CircleLens.rgbFill    = new double[] { 0.6, 1, 0.9 };
        InvertedLens.CircleLens.radius     = 0.005;
        InvertedLens.CircleLens.distance   = 0.0;
        InvertedLens.CircleLens.HorizontalScale = 0.2;
        InvertedLens.CircleLens.VerticalScale   = 0.1;
        InvertedLens.CircleLens.Exponent        = 3.0;

        // This shares DefaultLens's arrays rather than copying them, so editing an entry through
        // either preset changes both.
        InvertedLens.CircleLenses   = DefaultLens.CircleLenses;

        InvertedLens.RainbowLenses  = DefaultLens.RainbowLenses;

        InvertedLens.Enabled    = true;

        SmallHaloLens = new LensSettings();

        SmallHaloLens.CircleLens.rgbFill    = new double[] { 1, 1, 1 };
        SmallHaloLens.CircleLens.radius     = 0.005;
        SmallHaloLens.CircleLens.distance   = 0.0;
        SmallHaloLens.CircleLens.HorizontalScale = 0.2;
        SmallHaloLens.CircleLens.VerticalScale   = 0.1;
        SmallHaloLens.CircleLens.Exponent        = 0.3;

        SmallHaloLens.CircleLenses            = new AT_LENS_CIRCLE[1];  // Circles count

        SmallHaloLens.CircleLenses[0].rgbFill = new double[] { 1, 1, 1 };
        SmallHaloLens.CircleLenses[0].radius  = 0.00001;  
        SmallHaloLens.CircleLenses[0].distance= 0; 
        SmallHaloLens.CircleLenses[0].HorizontalScale = 0;  
        SmallHaloLens.CircleLenses[0].VerticalScale   = 0.004;   
        SmallHaloLens.CircleLenses[0].Exponent        = 3.0; 
        
        SmallHaloLens.RainbowLenses           = new AT_LENS_RAINBOW[1]; // Rainbows count
        
        SmallHaloLens.RainbowLenses[0].radius = 0.011;      
        SmallHaloLens.RainbowLenses[0].distance = 0.0;
        SmallHaloLens.RainbowLenses[0].width  = 0.003; 
        SmallHaloLens.RainbowLenses[0].alpha  = 0.2;   

        WarmLens = new LensSettings();

        WarmLens.CircleLens.rgbFill = new double[] { 1, 0.9, 0.9 };
        WarmLens.CircleLens.radius  = 0.010;
        WarmLens.CircleLens.distance= 0.0;
        WarmLens.CircleLens.HorizontalScale = 0.2;
        WarmLens.CircleLens.VerticalScale   = 0.1;
        WarmLens.CircleLens.Exponent        = 3.0;

        WarmLens.CircleLenses            = new AT_LENS_CIRCLE[5];  // Circles count
        
        // Blue circles
        WarmLens.CircleLenses[0].rgbFill = new double[] { 0,0,1};
        WarmLens.CircleLenses[0].radius  = 0.0001;  
        WarmLens.CircleLenses[0].distance= 0.4; 
        WarmLens.CircleLenses[0].HorizontalScale = 0.08;  
        WarmLens.CircleLenses[0].VerticalScale   = 0.5;   
        WarmLens.CircleLenses[0].Exponent        = 2.0; 

        WarmLens.CircleLenses[1].rgbFill = new double[] { 0, 0, 1 };
        WarmLens.CircleLenses[1].radius  = 0.0005;
        WarmLens.CircleLenses[1].distance= 0.5;
        WarmLens.CircleLenses[1].HorizontalScale = 0.04;
        WarmLens.CircleLenses[1].VerticalScale   = 0.003;
        WarmLens.CircleLenses[1].Exponent        = 3.0;

        WarmLens.CircleLenses[2].rgbFill = new double[] { 0, 0, 1};
        WarmLens.CircleLenses[2].radius  = 0.0003;      
        WarmLens.CircleLenses[2].distance= 0.6;
        WarmLens.CircleLenses[2].HorizontalScale = 0.06;  
        WarmLens.CircleLenses[2].VerticalScale   = 0.05;    
        WarmLens.CircleLenses[2].Exponent        = 1.0;   

        WarmLens.CircleLenses[3].rgbFill = new double[] { 0, 0, 1 };
        WarmLens.CircleLenses[3].radius  = 0.0004;      
        WarmLens.CircleLenses[3].distance= 1.64;
        WarmLens.CircleLenses[3].HorizontalScale = 0.8 ;  
        WarmLens.CircleLenses[3].VerticalScale   = -0.4;      
        WarmLens.CircleLenses[3].Exponent        = 0.5;

        // Cyan big circle

        WarmLens.CircleLenses[4].rgbFill = new double[] { 0.2,1,1 };
        WarmLens.CircleLenses[4].radius  = 0.0030;      
        WarmLens.CircleLenses[4].distance= 1.9;
        WarmLens.CircleLenses[4].HorizontalScale = 0.2 ;
        WarmLens.CircleLenses[4].VerticalScale   = -0.008;   
        WarmLens.CircleLenses[4].Exponent        = 1.0;   

        // Rainbow

        WarmLens.RainbowLenses           = new AT_LENS_RAINBOW[1]; // Rainbows count
        
        WarmLens.RainbowLenses[0].radius     = 0.002;      
        WarmLens.RainbowLenses[0].distance   = 1.9;
        WarmLens.RainbowLenses[0].width      = 0.0006; 
        WarmLens.RainbowLenses[0].alpha      = 0.05;   
    }

    /// <summary>
    /// Caches everything the drawing passes need. The cast to ArrayDIB throws if the image is
    /// another ImGearDIB type.
    /// </summary>
    private LensFlareRenderer(ImGearDIB im, ImGearPoint refPoint, LensSettings lf, IImGearRectangle selRect) // ctor
        : base(im,selRect) 
    {
        m_lensFlare = lf;
        ref_x       = refPoint.X;  
        ref_y       = refPoint.Y;
        m_dib       = (ArrayDIB)im;
        half_width  = ((ImGearDIB)m_dib).Width/2;
        half_height = ((ImGearDIB)m_dib).Height/2;
        jsqrt100    = (int)(100*Math.Sqrt((double)(half_width*half_width + half_height*half_height)));

        // (iw, ih) points from the reference point to the image centre. When the two coincide the
        // length is zero, and forcing (1, 0) avoids a division by zero and gives a horizontal
        // axis.
        double iw =  half_width  - ref_x;
        double ih =  half_height - ref_y;
        double len = Math.Sqrt(iw*iw + ih*ih);
        if (len == 0) { iw = 1; len = 1; }
        
        horiz_dir   = ih/len;
        verti_dir   = iw/len;
        
        // Selects the typed pixel array for the depth and sign. For any other depth no array is
        // set, and applyPixel writes nothing for it.
        switch (((ImGearDIB)m_dib).BitsPerChannel) 
        { 
            case 8:
                if (((ImGearDIB)m_dib).Signed)
                    m_8signedData  = (sbyte[])m_dib.Pixels;
                else
                    m_8unsignedData= (byte[])m_dib.Pixels;
                break;

            case 16:
                if (((ImGearDIB)m_dib).Signed)
                    m_16signedData = (short[])m_dib.Pixels;
                else
                    m_16unsignedData=(ushort[])m_dib.Pixels;
                break;
                
            case 32:
                if (((ImGearDIB)m_dib).Signed)
                    m_32signedData = (int[])m_dib.Pixels;
                else
                    m_32unsignedData=(uint[])m_dib.Pixels;
               break;
        }
        // Limits follow each channel's own depth. Unsigned 8 bits gives 0..255; signed halves the
        // maximum to 127 and sets the minimum to -128.
        if (((ImGearDIB)m_dib).BitsPerChannel <= 16)
        {
            m_max     = new int[((ImGearDIB)m_dib).ChannelCount];
            m_min     = new int[((ImGearDIB)m_dib).ChannelCount];
            for (int i=0; i< m_max.Length; i++) 
            {
                m_max[i] = ( 1<<((ImGearDIB)m_dib).ChannelDepths[i] )-1;
                m_min[i] = 0;
                if (((ImGearDIB)m_dib).Signed) 
                { 
                    m_max[i] /= 2;
                    m_min[i] = -m_max[i]-1;
                }
                m_max[i] = (1 << ((ImGearDIB)m_dib).ChannelDepths[i]) - 1;
                m_min[i] = 0;
                if (((ImGearDIB)m_dib).Signed)
                {
                    m_max[i] /= 2;
                    m_min[i] = -m_max[i] - 1;
                }
            }
        }
        else
        {
            // 1L keeps the shift in 64 bits, so a 32-bit channel gives 0..4294967295 unsigned, or
            // -2147483648..2147483647 signed.
            m_maxL    = new long[((ImGearDIB)m_dib).ChannelCount];
            m_minL    = new long[((ImGearDIB)m_dib).ChannelCount];
            for (int i=0; i< m_maxL.Length; i++) 
            {
                m_maxL[i] = ( 1L<<((ImGearDIB)m_dib).ChannelDepths[i] )-1;
                m_minL[i] = 0;
                if (((ImGearDIB)m_dib).Signed) 
                { 
                    m_maxL[i] /= 2;
                    m_minL[i] = -m_maxL[i]-1;
                }
                m_maxL[i] = (1L << ((ImGearDIB)m_dib).ChannelDepths[i]) - 1;
                m_minL[i] = 0;
                if (((ImGearDIB)m_dib).Signed)
                {
                    m_maxL[i] /= 2;
                    m_minL[i] = -m_maxL[i] - 1;
                }
            }
        }
    }

    /// <summary>
    /// Signed blend: the result is shifted down by m_max and the fill spans the whole range
    /// max-min. Example with old 0, intensity 0.5, fill 1: 0 - 127 + 255*0.5 + 0.5 = 1. That is
    /// above 0, so it is written.
    /// </summary>
    void ApplyPixelSigned8(int offset, double intensity, double[] rgbFill)
    {
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        // Walks three consecutive entries from offset, so the first three channels of the pixel
        // are treated as the colour.
        for (int c = 0; c < 3; c++, offset++)
        {
            int v = (int)(m_8signedData[offset]*(1.0-weight) - m_max[c]
                          + (m_max[c]-m_min[c])*rgbFill[c]*intensity + 0.5);
            if (v > m_8signedData[offset])
            {
                if (v > m_max[c])       v = m_max[c];
                else if (v < m_min[c])  v = m_min[c];
                m_8signedData[offset] = (sbyte)v;
            }
        }
    }

    /// <summary>
    /// Unsigned blend: old*(1-w) + max*fill*intensity, rounded. Example with 8 bits, old 100,
    /// intensity 0.5, fill 1: 50 + 127.5 + 0.5 = 178, which is written. With fill 0 it gives 50,
    /// below 100, so the pixel stays.
    /// </summary>
    void ApplyPixelUnsigned8(int offset, double intensity, double[] rgbFill)
    {
        // The weight is intensity capped at 1 and fades the old value out. The fill term uses the
        // uncapped intensity, so intensities above 1 overshoot and are clamped below.
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        for (int c = 0; c < 3; c++, offset++)
        {
            int v = (int)(m_8unsignedData[offset]*(1.0-weight) + m_max[c]*rgbFill[c]*intensity + 0.5);
            // Only an increase is stored, so no flare element ever darkens a pixel.
            if (v > m_8unsignedData[offset])
            {
                if (v > m_max[c])   v = m_max[c];
                else if (v < 0)     v = 0;
                m_8unsignedData[offset] = (byte)v;
            }
        }
    }

    /// <summary>
    /// Same signed blend as the 8-bit version over 16-bit data, with limits from m_max.
    /// </summary>
    void ApplyPixelSigned16(int offset, double intensity, double[] rgbFill)
    {
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        for (int c = 0; c < 3; c++, offset++)
        {
            int v = (int)(m_16signedData[offset]*(1.0-weight) - m_max[c]
                          + (m_max[c]-m_min[c])*rgbFill[c]*intensity + 0.5);
            if (v > m_16signedData[offset])
            {
                if (v > m_max[c])       v = m_max[c];
                else if (v < m_min[c])  v = m_min[c];
                m_16signedData[offset] = (short)v;
            }
        }
    }

    /// <summary>
    /// Same unsigned blend as the 8-bit version, over 16-bit data.
    /// </summary>
    void ApplyPixelUnsigned16(int offset, double intensity, double[] rgbFill)
    {
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        for (int c = 0; c < 3; c++, offset++)
        {
            int v = (int)(m_16unsignedData[offset]*(1.0-weight) + m_max[c]*rgbFill[c]*intensity + 0.5);
            if (v > m_16unsignedData[offset])
            {
                if (v > m_max[c])   v = m_max[c];
                else if (v < 0)     v = 0;
                m_16unsignedData[offset] = (ushort)v;
            }
        }
    }

    void ApplyPixelSigned32(int offset, double intensity, double[] rgbFill)
    {
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        for (int c = 0; c < 3; c++, offset++)
        {
            // Held in long because the full 32-bit range, 4294967295, does not fit an int.
            long v = (long)(m_32signedData[offset]*(1.0-weight) - m_maxL[c]
                            + (m_maxL[c]-m_minL[c])*rgbFill[c]*intensity + 0.5);
            if (v > m_32signedData[offset])
            {
                if (v > m_maxL[c])      v = m_maxL[c];
                else if (v < m_minL[c]) v = m_minL[c];
                m_32signedData[offset] = (int)v;
            }
        }
    }

    /// <summary>
    /// Unsigned 32-bit blend, using the long limits in m_maxL.
    /// </summary>
    void ApplyPixelUnsigned32(int offset, double intensity, double[] rgbFill)
    {
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        for (int c = 0; c < 3; c++, offset++)
        {
            long v = (long)(m_32unsignedData[offset]*(1.0-weight) + m_maxL[c]*rgbFill[c]*intensity + 0.5);
            if (v > m_32unsignedData[offset])
            {
                if (v > m_maxL[c])  v = m_maxL[c];
                else if (v < 0)     v = 0;
                m_32unsignedData[offset] = (uint)v;
            }
        }
    }

    /// <summary>
    /// Path for non-RGB colour spaces at 8 bits. The pixel at offset is read into a three-value
    /// array through ByteInverter, blended on a fixed 0..255 scale with the same increase-only
    /// rule, and written back through the matching helper.
    /// </summary>
    void ApplyPixelPacked8(int offset, double intensity, double[] rgbFill)
    {
        byte[] rgb = new byte[3];
        ColorConversion.ByteInverter.InvertPixelWithAlpha(m_8unsignedData, offset, rgb);
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        for (int c = 0; c < 3; c++)
        {
            int v = (int)(rgb[c]*(1.0-weight) + 255.0*rgbFill[c]*intensity + 0.5);
            if (v > rgb[c])
            {
                if (v > 255)    v = 255;
                else if (v < 0) v = 0;
                rgb[c] = (byte)v;
            }
        }
        ColorConversion.ByteInverter.ConvertPixelToCmyk(rgb, m_8unsignedData, offset);
    }

    /// <summary>
    /// 16-bit counterpart of ApplyPixelPacked8, using a fixed 0..65535 scale and the UShortInverter
    /// helpers.
    /// </summary>
    void ApplyPixelPacked16(int offset, double intensity, double[] rgbFill)
    {
        ushort[] rgb = new ushort[3];
        ColorConversion.UShortInverter.InvertUShortPixelWithAlpha(m_16unsignedData, offset, rgb);
        double weight = (intensity > 1.0) ? 1.0 : intensity;
        for (int c = 0; c < 3; c++)
        {
            int v = (int)(rgb[c]*(1.0-weight) + 65535.0*rgbFill[c]*intensity + 0.5);
            if (v > rgb[c])
            {
                if (v > 65535)  v = 65535;
                else if (v < 0) v = 0;
                rgb[c] = (ushort)v;
            }
        }
        ColorConversion.UShortInverter.ConvertUShortPixelToCmyk(rgb, m_16unsignedData, offset);
    }

    /// <summary>
    /// Dispatches on colour space first. RGB goes to the typed per-depth blend. Any other space
    /// goes to the packed 8- or 16-bit path, and other depths write nothing.
    /// </summary>
    void applyPixel(int offset, double intensity, double[] rgbFill)
    {
        if (((ImGearDIB)m_dib).ColorSpace.Value == ImGearColorSpaceIDs.RGB)
        {
            switch (((ImGearDIB)m_dib).BitsPerChannel)
            {
                case 8:
                    if (((ImGearDIB)m_dib).Signed)
                        ApplyPixelSigned8(offset, intensity, rgbFill);
                    else
                        ApplyPixelUnsigned8(offset, intensity, rgbFill);
                    break;

                case 16:
                    if (((ImGearDIB)m_dib).Signed)
                        ApplyPixelSigned16(offset, intensity, rgbFill);
                    else
                        ApplyPixelUnsigned16(offset, intensity, rgbFill);
                    break;

                case 32:
                    if (((ImGearDIB)m_dib).Signed)
                        ApplyPixelSigned32(offset, intensity, rgbFill);
                    else
                        ApplyPixelUnsigned32(offset, intensity, rgbFill);
                    break;
            }
            return;
        }
        switch (((ImGearDIB)m_dib).BitsPerChannel)
        {
            case 8:
                ApplyPixelPacked8(offset, intensity, rgbFill);
                break;

            case 16:
                ApplyPixelPacked16(offset, intensity, rgbFill);
                break;
        }
    }

    /// <summary>
    /// Shades each pixel of the clipped rectangle that lies within radius of the centre. Intensity
    /// comes from m_arr by linear interpolation between the two nearest whole distances: at
    /// distance 3.4 it is 0.6*m_arr[3] + 0.4*m_arr[4].
    /// </summary>
    void DrawCircleRadialAttenuation(int left, int top, int right, int bottom, /* Clipped image rect */
                                     int x_center, int y_center,              /* Center of circle */
                                     int radius, double[] rgbFill)            /* Radius of circle */
    {
        int i,j;
        int channelCount = ((ImGearDIB)m_dib).ChannelCount;

        for(j=top; j<=bottom; j++) 
        {
            // n is the buffer index of the pixel's first channel. It advances by channelCount per
            // column, so channels are stored interleaved per pixel.
            int n = m_dib.GetRowOffset(j) + left*channelCount;
            for(i=left; i<=right; i++) 
            {
                int sqrDist = (i-x_center)*(i-x_center) + (j-y_center)*(j-y_center);
                if (sqrDist <= radius*radius)
                {
                    double v, r = Math.Sqrt((double)sqrDist);
                    int    i_r = (int)r;
                    int    i_r_1 = i_r+1;
                    double f_r = r - i_r;
                    // At the last profile entries the next entry is not blended in; the value
                    // fades linearly toward zero instead. Because radius equals m_arr.Length-1,
                    // every read stays inside the array.
                    if( i_r_1 >= m_arr.Length-1)
                    {            
                        v = m_arr[i_r] * (1 - f_r);
                    }
                    else
                    {
                        v = m_arr[i_r] * (1-f_r)
                            + m_arr[i_r_1]*f_r;   
                    }
                    applyPixel( n, v, rgbFill);
                }
                n += channelCount;
            }
        }
    }

    /// <summary>
    /// Rebuilds m_arr for one element, and its length sets the radius the following draw uses. The
    /// main profile depends on Amount; the others depend on the circle's own shape values and on
    /// Factor.
    /// </summary>
    void setDistrib(ref AT_LENS_CIRCLE sf, bool flagMain)
    {
        if( flagMain )
        { 
            // Main profile: (aq+w)/(ac+w^2) - tz, with aq chosen so the curve reaches exactly zero
            // at w = radius and entry 0 set to fl = 1 + Amount. Example with Amount 1, jsqrt100
            // 50000, radius 0.005: radius = 250, fl = 2, aq ≈ 2948.7, ac ≈ 1474.4, and m_arr[1] ≈
            // 1.95.
            const double tz = 0.05;
            double fl = 1.0+m_lensFlare.Amount;
            int    radius = (int)(jsqrt100 * sf.radius*m_lensFlare.Amount);
            double aq = fl*(radius-tz*radius*radius)/(tz-fl);    
 
            double ac = aq/fl;
 
            m_arr = new double[radius + 1];
            m_arr[0] = fl;

            for (int wp=1; wp<=radius; wp++)
            {
                m_arr[wp] = (aq + wp)/(ac + wp*wp) - tz;
                // Any negative entry is cut to 0.
                if (m_arr[wp] < 0.0)
                    m_arr[wp] = 0.0;
            }
        }
        else
        {
            // Secondary profile: (H + V*(radF*w/radProg)^E)*Factor, so the curve is evaluated on a
            // fixed 0..radius*10000 scale whatever the image size. Example: jsqrt100 50000 and
            // radius 0.0005 give radProg 25 and radF 5, so entry 25 is (H + V*5^E)*Factor.
            double radF = sf.radius*10000.0;
            int    radProg=(int)(jsqrt100 * sf.radius+0.5);
            m_arr = new double[radProg+1];

            double func = sf.VerticalScale*Math.Pow(radF/radProg, sf.Exponent);
            for( int wp=0; wp<=radProg; wp++) 
            {
                // With a positive VerticalScale, the last entries (from radProg-3 on, past index
                // 1) each halve the previous one, so the edge tapers instead of ending at full
                // value.
                if ( (sf.VerticalScale>0.0) && wp >= radProg-3 && wp>1)
                    m_arr[wp] = m_arr[wp-1]/2;
                else
                    m_arr[wp] = (sf.HorizontalScale + func*Math.Pow( (double)wp, sf.Exponent))*m_lensFlare.Factor;
                if (m_arr[wp]<0.0)   m_arr[wp] = 0.0;
            }
        }
    }

    /// <summary>
    /// Places the circle at its distance along the axis: 0 is the reference point, 1 the image
    /// centre, 2 the mirror point across the centre. Example: 800x600 with reference (100,100)
    /// gives vx -300 and vy -200, and distance 1.5 puts the centre at (550, 400).
    /// </summary>
    void DrawCircle(ref AT_LENS_CIRCLE s)
    {
        int vx = ref_x - half_width, vy = ref_y - half_height;
        int x = (int)(half_width  + vx*(1-s.distance));
        int y = (int)(half_height + vy*(1-s.distance));
        int radius = m_arr.Length-1;

        int left  = x - radius;
        int top   = y - radius;
        int right = x + radius;
        int bot   = y + radius;

        // Each edge of the bounding box is clamped into the region. A box wholly outside collapses
        // onto an edge row or column, where the radius test still decides which pixels are drawn.
        if (left< Left)   left = Left;
        else if (left> Right) left = Right;
 
        if (top < Top)    top  = Top;
        else if (top> Bottom) top = Bottom;
 
        if (right<Left)   right= Left;
        else if (right>Right) right=Right;
 
        if (bot<Top)  bot  = Top;
        else if (bot>Bottom)  bot = Bottom;
 
        DrawCircleRadialAttenuation( left, top, right, bot, x, y, radius, s.rgbFill);
    }

    /// <summary>
    /// Shades a regular hexagon of circumradius maxR with two corners on the flare axis, reading
    /// the same interpolated profile by true distance. A pixel is kept when wpw &lt;= maxR*cos30
    /// and lhm &lt;= maxR - wpw*tan30. At wpw = maxR*cos30 the second bound is maxR/2, which is a
    /// side corner.
    /// </summary>
    void DrawCircleConicalAttenuation(int left,int top, int right, int bot,
                                 int x,int y,int maxR, double[] rgbFill)
    {
        int i,j;
        double aptan = Math.Tan(30*Math.PI/180.0)
             , minr = maxR*Math.Cos( 30*Math.PI/180.0);
        int channelCount = ((ImGearDIB)m_dib).ChannelCount;

        for(j=top; j<=bot; j++)
        {
            int l = m_dib.GetRowOffset(j)+left*channelCount;

            for(i=left; i<=right; i++)
            {
                int dx = x-i , dy = y-j;
                // The cross product of (dx, dy) with the axis vector (verti_dir, horiz_dir) gives
                // the distance across the axis. The dot product below gives the distance along it.
                double wpw = dx*horiz_dir - dy*verti_dir;

                if (wpw < 0 ) wpw = -wpw;

                if( wpw > minr) {l += channelCount; continue;}

                double lhm = dx*verti_dir + dy*horiz_dir;

                if (lhm<0) lhm = -lhm;

                if( lhm > maxR - wpw*aptan )
                {
                    l += channelCount;
                    continue;
                }
                {
                    // Every kept pixel lies within maxR of the centre, so r indexes within m_arr.
                    double t , r = Math.Sqrt(wpw*wpw + lhm*lhm); 

                    int k,j_s=(int)r;
                    k = j_s+1;
                    double m = r  - j_s;
                    if( k >= m_arr.Length-1)
                    {            
                        t = m_arr[j_s] * (1 - m);
                    }
                    else
                    {
                        t = m_arr[j_s] * (1-m) + m_arr[k]*m;  
                    }
                    applyPixel ( l,t, rgbFill);
                }
                l += channelCount;
            }
        }
    }

    ///*=MAIN CIRCLE PROCESSING============================================*/
    void drawLight(ref AT_LENS_CIRCLE s)
    {
        // Same placement and clipping as DrawCircle, but shades the hexagonal shape. It is used
        // when Enabled is true.
        int vx = ref_x - half_width, 
            vy = ref_y - half_height;

        int x = (int)(half_width  + vx*(1-s.distance)),
            y = (int)(half_height + vy*(1-s.distance)),
              radius = (m_arr.Length-1) ;

        int left  = x - radius;
        int top   = y - radius;
        int right = x + radius;
        int bot   = y + radius;

        if (left< Left)   left = Left;
        else if (left> Right) left = Right;
 
        if (top < Top)    top  = Top;
        else if (top> Bottom) top = Bottom;
 
        if (right<Left)   right= Left;
        else if (right>Right) right=Right;
 
        if (bot<Top)  bot  = Top;
        else if (bot>Bottom)  bot = Bottom;
 
         DrawCircleConicalAttenuation(left,top,right, bot,
                           x, y, radius, s.rgbFill);
    }

    /// <summary>
    /// Resamples a four-column table to newSize rows by cubic spline, one column at a time. It
    /// solves a tridiagonal system (4 on the interior diagonal, 2 at the ends) for a slope h at
    /// each point, then evaluates each segment as a cubic Hermite polynomial in f. The newData rows
    /// must already exist.
    /// </summary>
    void UseSplain( double[][] oldData, double[][] newData, int oldSize, int newSize)
    {
        double[]  h = new double[oldSize];
        double[]  v = new double[oldSize];
        double[]  fx= new double[oldSize];
        // teta is the step in source segments per output row. Example: 6 source rows to 11 output
        // rows gives teta 0.5, so each of the 5 segments yields samples at f = 0 and 0.5, and the
        // last source row adds the 11th.
        double  f,dx,teta=(oldSize-1.0)/(newSize-1.0);
 
        int i,k;
        for( k=0; k< 4; k++ ) 
        {      
            int n = 0;
            v[oldSize-1]=0.5;  
            fx[oldSize-1]=3*(oldData[oldSize-1][k]-oldData[oldSize-2][k])*v[oldSize-1];

            // Backward sweep of the elimination: v holds the reciprocal pivots and fx the reduced
            // right-hand side.
            for( i=oldSize-2;i>0 ;i--) 
            {
                v[i]=1/(4-v[i+1]);
                fx[i]=(3*(oldData[i+1][k]-oldData[i-1][k])-fx[i+1])*v[i];
            }

            v[0]=1/(2-v[1]);
            fx[0]=(3*(oldData[1][k]-oldData[0][k])-fx[1])*v[0];
            h[0]=fx[0];
            
            // Substitution in the other direction recovers the slopes h.
            for( i=1;i<oldSize;i++)
                h[i]=fx[i]-h[i-1]*v[i];
            
            f=0;

            for( i=0;i<oldSize-1;i++)
            {
                dx=oldData[i+1][k]-oldData[i][k];
                // Hermite coefficients: the curve starts at value dw with slope h[i] and meets the
                // next point with slope h[i+1].
                double dz=h[i+1]+h[i]-2*dx, dy=3*dx-2*h[i]-h[i+1], di=h[i];
                double dw=oldData[i][k];
                while( f< .999999)
                {
                    double  l=f*f;
                    newData[n++][k]=(dz*l*f+dy*l+di*f+dw);
                    f=f+teta;   
                }
                // Carries the fractional overshoot into the next segment, so samples stay evenly
                // spaced across segment boundaries.
                --f;
            }
            // The final output row takes the last source value exactly, because the loop stops
            // just short of f = 1.
            newData[n++][k]=(oldData[i][k]);
        }
    }

    /// <summary>
    /// Only prepares arr: the ring width in pixels, at least 2, becomes the number of rows the
    /// rainbow table is resampled to. drawLight for the same rainbow must follow to draw it.
    /// Example: width 0.0006 with jsqrt100 50000 gives 30 rows.
    /// </summary>
    void DrawRainbow(ref AT_LENS_RAINBOW r)
    {
        int len = (int)(jsqrt100*r.width+0.5);
        if (len < 2) len = 2;
        
        arr = new double[len][];

        for( int u=0;u<len;u++)
        {
              arr[u] = new double[4] ;
        }
        UseSplain( rainbowTable, arr, rainbowTable.Length, len);
	}

    /// <summary>
    /// Writes one pixel, dropping any coordinate outside the region bounds.
    /// </summary>
    void DrawPixel( int x, int y,                   /* pixel coordinats */
                    double intensity,
                    double[] rgbFill)
    {
        if( x < Left || x > Right || 
            y < Top  || y > Bottom ) return;
        
        applyPixel( m_dib.GetRowOffset(y) + x*((ImGearDIB)m_dib).ChannelCount,
                      intensity, rgbFill );             /* Draw pixel */
    }

    /// <summary>
    /// Steps largest times from (x1, y1). Each step adds dx and dy to the sums e and f and moves
    /// one pixel along an axis when its sum exceeds largest. Every pixel gets the same alpha.
    /// </summary>
    void DrawLine( int x1, int y1, int x2, int y2,  /* pixel coordinats */
                    double alpha, double[]  rgbFill)
    {
        int e = 0, f = 0;
        int dx = x2-x1, dy = y2-y1, largest;
        int i_dir_x =  (dx > 0) ? 1 : (dx==0) ? 0 : -1;
        int i_dir_y =  (dy > 0) ? 1 : (dy==0) ? 0 : -1;
        if( dx <0) { dx = -dx; } 
        if( dy <0) { dy = -dy; } 
        largest = (dx > dy) ? dx : dy;                   
        DrawPixel(x1, y1, alpha, rgbFill);       /* Draw origin pixel */                     
        for (int i = largest; i > 0; i--) 
        {
            e += dx;                        
            f += dy;                        
            if (e > largest) 
            { 
                e -= largest; 
                x1+= i_dir_x;                   
            }
            if (f > largest) 
            {
                f -= largest; 
                y1+= i_dir_y;                   
            }
            // Checks against the full image size; DrawPixel then applies the region bounds.
            if( y1>=0 && y1<Height &&         /* avoid overflow */
                x1>=0 && x1<Width ) 
            {
                DrawPixel(x1, y1,   alpha, rgbFill);   
            }
        }
    }

    /// <summary>
    /// Builds the main profile, then draws streaks through the reference point and the main shape.
    /// Random is seeded with 0, so the same settings and image size always give the same streaks.
    /// </summary>
    void processStar()
    {
        Random  Rand = new Random(0);
        const double pi=3.14159;

        // Make primitive distribution array
        setDistrib( ref m_lensFlare.CircleLens, true );
        
        // Streak half-length is half the main profile length.
        int ii, radius = (m_arr.Length/2);
        int step;
        double x, y, h;
        int x1,y1,x2,y2;

        // Round mode: the angle walks from 0 past 360 in random steps. Within about 10 degrees of
        // 0, 90, 180, 270 and 360 the steps are 1 or 2 degrees, elsewhere 1 to 90, so streaks
        // cluster around the axis directions. Each streak extends radius*h each way, with h from
        // 0.7 to 0.97.
        if( !m_lensFlare.Enabled )
        {
            ii = 0;
            while( ii<=360 )
            {
                step = (ii<10 || (ii>80 && ii<100)     || 
                        (ii>170 && ii<190) ||(ii>260 && ii<280)  ||
                        (ii>350)) ? 2 : 90;
                ii += Rand.Next(step) + 1;

                x = Math.Cos((double)ii/180.0*pi);
                y = Math.Sin((double)ii/180.0*pi);

                h = 0.7 + (double)(Rand.Next(10))*0.03;

                x1 = (int)(ref_x+(double)radius*x*h);
                y1 = (int)(ref_y+(double)radius*y*h);
                x2 = (int)(ref_x-(double)radius*x*h);
                y2 = (int)(ref_y-(double)radius*y*h);
                DrawLine(x1, y1, x2, y2, 0.05, m_lensFlare.CircleLens.rgbFill);
            }
            DrawCircle( ref m_lensFlare.CircleLens );
        }
        else  // star light processing
        {          
            // Star mode: dir is the axis angle. Three bundles sit at dir plus 60, 120 and 180
            // degrees, twenty lines each, jittered by -0.1 to -0.01 radians, with h from 0.2 to
            // 0.29. Each line extends both ways, so the bundles form six rays.
            double dir = Math.Atan2( horiz_dir, verti_dir );
            int    k;

		    for( int i=1; i<=3; i++)
            {
			    for( k=-10; k<10; k++)
                {
                    double angle = dir + pi/3.0*(double)i +
                        ((double)(Rand.Next(10)) * 0.1-1)*0.1;
                    double cos_a = Math.Cos(angle), sin_a = Math.Sin(angle);
                    h     = 0.2 + (double)(Rand.Next(10))*0.01;

                    x1 = (int)( ref_x+(double)radius*cos_a*h );
                    y1 = (int)( ref_y+(double)radius*sin_a*h );
                    x2 = (int)( ref_x-(double)radius*cos_a*h );
                    y2 = (int)( ref_y-(double)radius*sin_a*h );
                    DrawLine(x1, y1,x2, y2, 0.05, m_lensFlare.CircleLens.rgbFill );
                }
            }
            // The hexagonal main shape uses the profile built at the top of this method.
            drawLight( ref m_lensFlare.CircleLens );
        }
    }

    /// <summary>
    /// Shades the ring between innerRadius and outerRadius. wptr, outerRadius minus the rounded
    /// distance, picks the arr row: its first three values are the colour and the fourth scales
    /// alpha. The outer edge reads row 0, and the ring bounds keep wptr inside arr.
    /// </summary>
    void DrawCircleWaveAttenuation(int left, int top, int right, int bottom, int x_center, int y_center, 
                           int innerRadius, int outerRadius, double alpha)
    {
        int i,j;

        int channelCount = ((ImGearDIB)m_dib).ChannelCount;

        for(j=top; j<=bottom; j++) 
        {
            int n = m_dib.GetRowOffset(j) + left*channelCount;

            for(i=left; i<=right; i++) 
            {
                int sqrDist = (i-x_center)*(i-x_center) + (j-y_center)*(j-y_center);
                if (sqrDist <= outerRadius*outerRadius && sqrDist >= innerRadius*innerRadius)
                {
                    int wptr = outerRadius - (int)(Math.Sqrt((double)sqrDist) + 0.5);
                    applyPixel( n , alpha*arr[wptr][3], arr[wptr] );
                }
                n += channelCount;
            }
        }
    }

    /// <summary>
    /// Places the ring like a circle. Its outer radius is the scaled rainbow radius and its width
    /// is arr.Length-1 pixels, so DrawRainbow must run first. Example: radius 0.003 with jsqrt100
    /// 50000 gives 150 pixels, and 30 rows make the inner radius 121.
    /// </summary>
    void drawLight(ref AT_LENS_RAINBOW r)
    {
        int vx = ref_x - half_width, vy = ref_y - half_height;

        int x = (int)(half_width  + vx*(1-r.distance));
        int y = (int)(half_height + vy*(1-r.distance));
	    int radius = (int)(jsqrt100 * r.radius + 0.5);
        int innerRadius = radius - (arr.Length-1);

	    if (innerRadius < 0)
		    innerRadius = 0;  /* if 'width' is too big.. */

        int left  = x - radius;
        int top   = y - radius;
        int right = x + radius;
        int bottom = y + radius;

        if (left< Left)   left = Left;
        else if (left> Right) left = Right;
 
        if (top < Top)    top  = Top;
        else if (top> Bottom) top = Bottom;
 
        if (right<Left)   right= Left;
        else if (right>Right) right=Right;
 
        if (bottom<Top)   bottom  = Top;
        else if (bottom>Bottom)   bottom = Bottom;

        // Rainbow alpha is scaled by Factor, as the secondary circle profiles are.
        DrawCircleWaveAttenuation(left, top, right, bottom, x, y,
                           innerRadius, radius, r.alpha * m_lensFlare.Factor);
	}

    /// <summary>
    /// Draws secondary circles, then rainbow rings, then the main glow and streaks. Each element
    /// builds its profile just before drawing, because m_arr and arr are overwritten per element.
    /// Null circle or rainbow arrays are skipped.
    /// </summary>
    void DrawFlare()
    {
        if( m_lensFlare.CircleLenses != null )
        {
            for(int i=0; i< m_lensFlare.CircleLenses.Length; i++)
            {
                setDistrib(ref m_lensFlare.CircleLenses[i], false);
                if( ! m_lensFlare.Enabled )
                    DrawCircle(ref m_lensFlare.CircleLenses[i]);
                else 
                    drawLight(ref m_lensFlare.CircleLenses[i]);
            }
        }

        if( m_lensFlare.RainbowLenses != null )
        {
            for (int i=0; i< m_lensFlare.RainbowLenses.Length; i++ )
            {
                DrawRainbow(ref m_lensFlare.RainbowLenses[i]);
                drawLight(ref m_lensFlare.RainbowLenses[i]);
            }
        }
        processStar();
    }

    /// <summary>
    /// Draws into im's own pixel buffer and returns that same object. selRect goes to the base,
    /// where it sets the clipping region.
    /// </summary>
    public static ImGearDIB Apply( ImGearDIB im, ImGearPoint refPoint, LensSettings lf, IImGearRectangle selRect) 
    {
        LensFlareRenderer lfs = new LensFlareRenderer( im, refPoint,lf,selRect ) ;
        lfs.DrawFlare();
        return im;
    }

    /// <summary>
    /// Source rows for the rainbow ring, resampled by UseSplain. Columns 0 to 2 are the colour
    /// passed as rgbFill and column 3 scales the ring's alpha. Row 0 maps to the outer edge of the
    /// ring.
    /// </summary>
    static double[][] rainbowTable =  
        {
            new double[] {1,0,0,0},
            new double[] {1,0.2,0,1},
            new double[] {1,0.8,0,1},
            new double[] {0.2,0.8,1,1},
            new double[] {0.8,0,0.8,0},
            new double[] {0.8,0,0.8,0}
        };
}
}
