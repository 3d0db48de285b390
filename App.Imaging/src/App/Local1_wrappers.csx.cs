/*
 * Distorts an image area in place by resampling each pixel from a displaced position, and
 * separately warps a whole image onto a quadrilateral. DistortionFilterBase.Apply drives the
 * in-place filters: for every offset from Center inside the clipped range whose GetDistance is
 * below Radius, Gain interpolates a factor from Weights and GetNewCoordinates turns it into a
 * source offset. The value is then read from a copy of the area taken before any pixel changes.
 * Subclass constructors must fill Weights and settle Radius before Apply runs, and they override
 * distance, mapping or range to shape the effect. Each Operation class casts the ImGearDIB to
 * ArrayDIB, builds one filter and runs it.
 */
using App.Metadata;
using ImageGear.Core;
using BagOperations;
using System;

namespace App
{
  namespace Imaging
  {
    /// <summary>
    /// Shared driver for the in-place distortions; ChannelCount, FirstChannel, LastChannel and the
    /// Left, Top, Width and Height area bounds are inherited from ChannelStatistics.
    /// </summary>
    internal class DistortionFilterBase : ColorConversion.ChannelStatistics
    {
      protected ImGearPoint Center;
      protected int Radius;
      protected ArrayDIB Source;
      /// <summary>
      /// Temporary copy of the clipped area that Apply samples from; it is created anew on each
      /// Apply call.
      /// </summary>
      protected ArrayDIB Destination;
      /// <summary>
      /// Factor per whole-pixel distance from Center, filled by each subclass constructor; Gain
      /// reads entries 0 to Radius-1.
      /// </summary>
      protected double[] Weights;
      protected bool Interpolate;
      /// <summary>
      /// When null, samples falling outside the area clamp to its edge; otherwise they may read a
      /// padding row and column of this colour.
      /// </summary>
      protected ImGearPixel FillColor;
      
      public DistortionFilterBase(ArrayDIB srcdib,ImGearPoint center,int radius,
        bool bInterpolate,ImGearPixel pixel,int nChannel,int count,
        IImGearRectangle rect)
        : base(srcdib,nChannel,count,rect)
      {
        Source=srcdib;
        Center=center;
        Radius=radius;
        Interpolate=bInterpolate;
        // A fill pixel with fewer channels narrows the processed channel range to the channels it
        // has, e.g. LastChannel 3 with a 3-channel pixel becomes 2.
        if (pixel!=null && pixel.ChannelCount<=LastChannel)
          LastChannel=pixel.ChannelCount-1;
        FillColor=pixel;
      }

      /// <summary>
      /// Euclidean distance of offset (x,y) from Center; Apply changes only pixels where it is
      /// below Radius and passes it to Gain as the table position.
      /// </summary>
      public virtual double GetDistance(int x, int y)
      {
        return(Math.Sqrt(x*x+y*y));
      }

      /// <summary>
      /// Turns an offset into the source offset to sample; here scale acts as a radial
      /// magnification, so 1 keeps the pixel, above 1 reads farther from Center and below 1 reads
      /// nearer.
      /// </summary>
      public virtual void GetNewCoordinates(double scale, int oldx, int oldy,
        out double x, out double y)
      {
        x=oldx*scale;
        y=oldy*scale;
      }

      /// <summary>
      /// Offsets from Center to visit, a square reaching Radius-1 each way; GetAreaRange then clips
      /// it to the area.
      /// </summary>
      public virtual void GetRange(out int xstart, out int xend, out int ystart,
        out int yend)
      {
        xstart=-Radius+1;
        xend=Radius-1;
        ystart=-Radius+1;
        yend=Radius-1;
      }

      /// <summary>
      /// Clamps each bound so Center plus the offset stays within rows Top..Top+Height-1 and
      /// columns Left..Left+Width-1. Example: Center.Y 5, Top 0, Height 100 and Radius 10 give j0
      /// -9, clamped to -5 (row 0), while j1 9 (row 14) stays. Returns false when a pair ends
      /// reversed, such as Radius 0 inside the area, where the range runs from 1 to -1.
      /// </summary>
      private bool GetAreaRange(out int i0,out int i1,out int j0,out int j1)
      {
        GetRange(out i0,out i1,out j0,out j1);

        if(Center.Y+j0<Top)
          j0=Top-Center.Y;
        else if(Center.Y+j0>=Top+Height)
          j0=Top+Height-Center.Y-1;
        
        if(Center.Y+j1<Top)
          j1=Top-Center.Y;
        else if(Center.Y+j1>=Top+Height)
          j1=Top+Height-Center.Y-1;

        if(Center.X+i0<Left)
          i0=Left-Center.X;
        else if(Center.X+i0>=Left+Width)
          i0=Left+Width-Center.X-1;
        
        if(Center.X+i1<Left)
          i1=Left-Center.X;
        else if(Center.X+i1>=Left+Width)
          i1=Left+Width-Center.X-1;

        if(i1 < i0 || j1 < j0)
          return(false);
        return(true);
      }

      /// <summary>
      /// Hands out Source's pixel array through the first three outs and Destination's through the
      /// last three, typed by BitsPerChannel; depths other than 8, 16 or 32 leave all six null.
      /// </summary>
      private void GetDataPointers(out byte[] hsrc,out short[] hisrc,
        out int[] hlsrc,out byte[] hdst,out short[] hidst,out int[] hldst)
      {
        hsrc = null;
        hisrc = null;
        hlsrc = null;
        hdst = null;
        hidst = null;
        hldst = null;

        int bitsPerChannel=Source.BitsPerChannel;

        switch(bitsPerChannel)
        {
          case 8:
          hsrc = (byte[])Source.Pixels;
          hdst = (byte[])Destination.Pixels;
          break;
          case 16:
            hisrc = (short[])Source.Pixels;
            hidst = (short[])Destination.Pixels;
          break;
          case 32:
            hlsrc = (int[])Source.Pixels;
            hldst = (int[])Destination.Pixels;
          break;
        }
      }

      /// <summary>
      /// Index in Source.Pixels of the first value of the pixel at offset (i,j) from Center.
      /// </summary>
      private int GetDataIndex(int i, int j)
      {
        return(Source.GetRowOffset(j+Center.Y)+(i+Center.X)*ChannelCount);
      }

      /// <summary>
      /// Linear interpolation in Weights between the entries below and above r, with the upper
      /// index held at Radius-1. Example: r 3.25 with Weights[3] 0.8 and Weights[4] 1.0 gives
      /// 0.8*0.75 + 1.0*0.25 = 0.85. Apply only calls it with r below Radius, so the lower index
      /// stays inside the table.
      /// </summary>
      private double Gain(double r)
      {
        int r0=(int)r;

        if(r0<0)
          r0=0;
        int r1=r0+1;

        if(r1>=Radius)
          r1=Radius-1;

        double lambda=r-r0;

        return(Weights[r0]*(1-lambda)+Weights[r1]*lambda);
      }

      /// <summary>
      /// Clips the range, copies the area with optional padding into Destination, then rewrites
      /// each Source pixel within Radius by nearest or bilinear sampling of that copy; pixels at
      /// distance Radius or more keep their values. Returns at once when the clipped range is
      /// empty.
      /// </summary>
      public void Apply()
      {
        int i0, i1, j0, j1;
        if(!GetAreaRange(out i0,out i1,out j0,out j1))
          return;

        int areaWidth = i1 - i0 + 1;
        int areaHeight = j1 - j0 + 1;
        int paddedAreaWidth;
        int paddedAreaHeight;
        // With a fill colour the copy gets one extra column on the right and one extra row at the
        // bottom to hold that colour.
        if (FillColor != null)
        {
          paddedAreaWidth = areaWidth + 1;
          paddedAreaHeight = areaHeight + 1;
        }
        else
        {
          paddedAreaWidth = areaWidth;
          paddedAreaHeight = areaHeight;
        }

        // Largest x and y offsets that still fall inside Source; reaching them means the area
        // touches the image's right or bottom edge.
        int maxXCenter = Source.Width - Center.X - 1;
        int maxYCenter = Source.Height - Center.Y - 1;

        // Copy source data to temporary source area
        Destination = new ArrayDIB(paddedAreaWidth, paddedAreaHeight,
          Source.ColorSpace, Source.ChannelDepths, true);

        // With a fill color the temporary area gets an extra row and
        // column that are filled with that color.
        if (FillColor != null)
        {
          for (int i = 0; i < paddedAreaWidth; ++i)
            Destination.UpdatePixelFrom(i, paddedAreaHeight - 1, FillColor);

          for (int j = 0; j < paddedAreaHeight; ++j)
            Destination.UpdatePixelFrom(paddedAreaWidth - 1, j, FillColor);
        }

        // Rows are copied before any pixel is written, so every sample reads undistorted data even
        // after nearby Source pixels have been rewritten.
        for (int j = j0; j <= j1; ++j)
          Destination.UpdateRowFrom(0, j - j0, Source.GetRowCopy(Center.X + i0, Center.Y + j, areaWidth));

        byte[] src_b;
        short[] src_s;
        int[] src_i;
        byte[] dst_b;
        short[] dst_s;
        int[] dst_i;
        
        // The outs are passed in swapped order: dst_* receive Source's arrays, which are written
        // in place, and src_* receive the copy's arrays, which are read.
        GetDataPointers(out dst_b,out dst_s,out dst_i,out src_b,out src_s,out src_i);

        int nbpc = Source.BitsPerChannel;

        int xs = 0;
        int ys = 0;
        // Sample offsets into the copy use its own row stride, not Source's.
        int nsrcbwidth = Destination.GetRowStride();
        int diff = LastChannel + 1 - FirstChannel;
        bool sign = Source.Signed;

        for (int j = j0; j <= j1; ++j)
        {
          // drow starts at the pixel (i0,j) in Source and steps one pixel per column.
          int drow = GetDataIndex(i0, j);
          for       (int i = i0; i <= i1; ++i, drow += ChannelCount)
          {
            double r = GetDistance(i, j);
            if (r < Radius)
            {
              // Gain gives the factor for this distance, which the subclass's GetNewCoordinates
              // turns into the fractional source offset.
              double lambda = Gain(r);
              int drow1 = drow;
              int drow2 = drow1 + diff;
              double xnew, ynew;
              GetNewCoordinates(lambda, i, j, out xnew, out ynew);
              // xs truncates toward zero and xs0 is the next whole offset further from zero, with
              // ax the signed fraction; e.g. xnew -2.3 gives xs -2, xs0 -3 and ax -0.3, made 0.3
              // before weighting.
              xs = (int)xnew;
              ys = (int)ynew;
              int xs0=xnew<0 ? xs-1 : xs+1;
              int ys0=ynew<0 ? ys-1 : ys+1;
              double ax = xnew - xs;
              double ay = ynew - ys;
              // From offsets relative to Center to coordinates within the copy, whose origin is
              // the area's first column and row.
              xs-=i0; ys-=j0;
              if (FillColor != null)
              {
                // A sample past an area side reads the padding only when that side is the image
                // edge (i0 <= -Center.X means the area starts at or before column 0); elsewhere it
                // clamps to the nearest area column or row.
                if (xs < 0)
                  xs = (i0 <= -Center.X) ? paddedAreaWidth - 1 : 0;
                else if (xs >= areaWidth)
                  xs = (i1 >= maxXCenter) ? paddedAreaWidth - 1 : (areaWidth - 1);

                if (ys < 0)
                  ys = (j0 <= -Center.Y) ? paddedAreaHeight - 1 : 0;
                else if (ys >= areaHeight)
                  ys = (j1 >= maxYCenter) ? paddedAreaHeight - 1 : (areaHeight - 1);
              }
              else
              {
                // Without a fill colour every out-of-area sample clamps to the nearest edge pixel
                // of the copy.
                if (xs < 0)
                  xs=0;
                else if (xs >= areaWidth)
                  xs = areaWidth - 1;

                if (ys < 0)
                  ys = 0;
                else if (ys >= areaHeight)
                  ys = areaHeight - 1;
              }

              if (Interpolate)
              {
                // Fractions become distances from xs and ys, since xs0 and ys0 lie on the far
                // side.
                if (ax < 0)
                  ax= -ax;
                if (ay < 0)
                  ay= -ay;

                xs0-=i0;
                ys0-=j0;
                if (FillColor!=null)
                {
                  if(xs0 < 0)
                    xs0=(i0 <= -Center.X) ? paddedAreaWidth - 1 : 0;
                  else if(xs0 >= areaWidth)
                    xs0=(i1 >= maxXCenter) ? paddedAreaWidth - 1 : areaWidth - 1;

                  if(ys0 < 0)
                    ys0=(j0 <= -Center.Y) ? paddedAreaHeight - 1 : 0;
                  else if(ys0 >= areaHeight)
                    ys0=(j1 >= maxYCenter) ? paddedAreaHeight - 1 : areaHeight - 1;
                }
                else
                {
                  if(xs0 < 0)
                    xs0=0;
                  else if(xs0 >= areaWidth)
                    xs0=areaWidth - 1;

                  if(ys0 < 0)
                    ys0=0;
                  else if(ys0 >= areaHeight)
                    ys0=areaHeight - 1;
                }

                // Offsets in the copy of the four neighbours (xs,ys), (xs0,ys), (xs,ys0) and
                // (xs0,ys0).
                int ofs1=ys*nsrcbwidth;
                int ofs2=ys0*nsrcbwidth;
                int ofsx1=xs*ChannelCount;
                int ofsx2=xs0*ChannelCount;
                int ofsx11=ofs1+ofsx1;
                int ofsx12=ofs1+ofsx2;
                int ofsx21=ofs2+ofsx1;
                int ofsx22=ofs2+ofsx2;
                double rx1=1-ax;
                double ry1=1-ay;
                // Bilinear weights summing to 1; e.g. ax 0.3 and ay 0.5 give k1 0.35, k2 0.15, k3
                // 0.35 and k4 0.15.
                double k1= rx1*ry1;
                double k2= ax*ry1;
                double k3= rx1*ay;
                double k4= ax*ay;

                switch(nbpc)
                {
                  case 8:
                    // Each value from drow1 to drow2 blends the matching values of the four
                    // neighbours; the cast truncates the fraction.
                    for (; drow1 <= drow2; ++drow1)
                      dst_b[drow1] = (byte)(src_b[ofsx11++]*k1 + src_b[ofsx12++]*k2
                        + src_b[ofsx21++]*k3 + src_b[ofsx22++]*k4);
                    break;
                  case 16:
                    // Unsigned 16-bit samples are read as ushort so values above 32767 blend as
                    // large positives, then stored back as the same bit pattern.
                    if (sign)
                      for (; drow1 <= drow2; ++drow1)
                        dst_s[drow1]=(short)(src_s[ofsx11++]*k1 +
                          src_s[ofsx12++]*k2 + src_s[ofsx21++]*k3 + src_s[ofsx22++]*k4);
                    else
                      for (; drow1 <= drow2; ++drow1)
                        dst_s[drow1]=(short)(ushort)((ushort)(src_s[ofsx11++])*k1 +
                          (ushort)(src_s[ofsx12++])*k2 + (ushort)(src_s[ofsx21++])*k3 +
                          (ushort)(src_s[ofsx22++])*k4);
                    break;
                  case 32:
                    for (; drow1 <= drow2; ++drow1)
                      dst_i[drow1]=(int)(src_i[ofsx11++]*k1 +
                        src_i[ofsx12++]*k2 + src_i[ofsx21++]*k3 + src_i[ofsx22++]*k4);
                    break;
                }
              }
              else
              {
                // Without interpolation the value at the truncated coordinate is copied as is,
                // channel by channel.
                int ofss=ys*nsrcbwidth+xs*ChannelCount;

                switch(nbpc)
                {
                  case 8:
                    for (; drow1 <= drow2; ++drow1)
                      dst_b[drow1]=src_b[ofss++];
                    break;
                  case 16:
                    for (; drow1 <= drow2; ++drow1)
                      dst_s[drow1]=src_s[ofss++];
                    break;
                  case 32:
                    for (; drow1 <= drow2; ++drow1)
                      dst_i[drow1]=src_i[ofss++];
                    break;
                }
              }
            }
          }
        }
      }
    }

    /// <summary>
    /// Radial falloff whose Weights tend to 1 toward Radius, so the distorted disc approaches the
    /// untouched pixels around it.
    /// </summary>
    internal class ExponentialFalloffFilter : DistortionFilterBase
    {
      protected float Strength;

      public ExponentialFalloffFilter(ArrayDIB srcdib,ImGearPoint center,int radius,float strength,
        bool interpolate,ImGearPixel color,int nChannel,int count,IImGearRectangle rect)
        : base(srcdib,center,radius,interpolate,color,nChannel,count,rect)
      {
        Strength=strength;

        // Create table with exponential gain values
        int i;
        double j;
        double deltaRadius=1.0/(double)(Radius);

        Weights=new double[Radius];

        if (Radius > 0)
          Weights[0] = 0;

        // Near-zero strength gives weight 1 past the centre, leaving the image unchanged.
        if(Strength*Strength<1e-12)
        {
          for(i=1,j=deltaRadius;i<Radius;)
          {
            Weights[i]=1.0;
            ++i;
            j+=deltaRadius;
          }
          return;
        }

        double k,m;
        if(Strength<0)
        {
          // Strength is halved in the field itself, so it keeps half the value passed in. Example
          // for -2: k = 1/(e - 1) = 0.582, and at j 0.5 the weight is (e^0.5 - 1)*0.582/0.5 =
          // 0.755; j 1 would give exactly 1.
          Strength/=(float)2.0;
          k= 1.0 / (Math.Exp(-Strength) - 1.0);
          for(i=1,j=deltaRadius;i<Radius;)
          {
            Weights[i]= (Math.Exp(-Strength*j) - 1.0) * k / j;
            ++i;
            j+=deltaRadius;
          }
        }
        else
        {
          // Example for 2: m = 1/(1 - e^-1) = 1.582, and at j 0.5 the weight is (1 -
          // e^-0.5)*1.582/0.5 = 1.245, so that pixel reads from 1.245 times its offset.
          Strength/=(float)2.0;
          m= 1.0 / (1 - Math.Exp(-Strength));
          for(i=1,j=deltaRadius;i<Radius;)
          {
            Weights[i]=(1.0 - Math.Exp(-Strength*j)) * m / j;
            ++i;
            j+=deltaRadius;
          }
        }
      }
    } 

    internal class ExponentialFalloffOperation
    {
      static public ImGearDIB Apply(ImGearDIB im_dst,ImGearPoint center,int radius,
        float strength,bool interpolate,ImGearPixel color,int channel,int count,
        IImGearRectangle rect)
      {
        // The cast throws for a DIB that is not an ArrayDIB; the filter writes into it and the
        // same object is returned.
        ArrayDIB srcdib=(ArrayDIB)im_dst;

        ExponentialFalloffFilter oStrE=new ExponentialFalloffFilter(srcdib,center,radius,
          strength,interpolate,color,channel,count,rect);

        oStrE.Apply();

        return(srcdib);
      }
    }

    internal class RippleOperation
    {
      static public ImGearDIB Apply(ImGearDIB im_dst,ImGearPoint center,
        float amplitude,float frequency,float phase,float attenuation,
        bool interpolate,ImGearPixel color,int channel,int count,
        IImGearRectangle rect)
      {
        ArrayDIB srcdib=(ArrayDIB)im_dst;

        DistortionFilterBase oStrE=null;
        
        oStrE=new RippleFilter(srcdib,center,amplitude,frequency,phase,attenuation,interpolate,
          color,channel,count,rect);


        if (oStrE != null)
          oStrE.Apply();

        return(srcdib);
      }
    }

    /// <summary>
    /// Ripple around Center whose Weights are a decaying sine used as a pixel displacement rather
    /// than a scale.
    /// </summary>
    internal class RippleFilter : DistortionFilterBase
    {
      public RippleFilter(ArrayDIB srcdib,ImGearPoint center,float amplitude,
        float frequency, float phase, float attenuation, bool interpolate,
          ImGearPixel color,int nChannel,int count,IImGearRectangle rect)
        : base(srcdib,center,0,interpolate,color,nChannel,count,rect)
      {
        // Radius becomes the distance to the farthest area corner, rounded. Example: Center (0,0),
        // area 4 wide and 3 high at (0,0): squared distances 0, 4, 13 and 9, so Radius =
        // (int)(3.606 + 0.5) = 4.
        int i0=Center.X-Left;
        int j0=Center.Y-Top;
        int d=i0*i0+j0*j0;
        j0=Center.Y-(Top+Height-1);
        int d1=i0*i0+j0*j0;
        i0=Center.X-(Left+Width-1);
        int d2=i0*i0+j0*j0;
        j0=Center.Y-Top;
        int d3=i0*i0+j0*j0;

        Radius=d;
        if(Radius<d1) Radius=d1;
        if(Radius<d2) Radius=d2;
        if(Radius<d3) Radius=d3;

        /* + 0.5 to adjust since Radius will be truncated to int */
        Radius=(int)(Math.Sqrt(Radius)+0.5);


        int i;
        double x;
        double deltaX=1.0/(Radius-1);

        Weights=new double[Radius];

        // With x = i/(Radius-1), the sine advances about 2π·frequency per pixel of distance and
        // the decay is about exp(-attenuation) per pixel; amplitude is multiplied by 100 first.
        double shift_u=2*System.Math.PI*frequency*Radius;
        amplitude*=100;
        attenuation*=Radius;

        for(i=0,x=0;i<Radius;)
        {
          Weights[i]=System.Math.Exp(-attenuation*x)*
            System.Math.Sin(phase+shift_u*x)*amplitude;
          ++i;
          x+=deltaX;
        }
      }

      /// <summary>
      /// Adds the same displacement to both coordinates, shifting samples along the diagonal.
      /// </summary>
      public override void GetNewCoordinates(double scale, int oldx, int oldy,
        out double x, out double y)
      {
        x=oldx+scale;
        y=oldy+scale;
      }
    }

    internal class DirectionalWaveOperation
    {
      static public ImGearDIB Apply(ImGearDIB im_dst,float angle,
        float amplitude,float frequency,float phase,float attenuation,
        bool interpolate,ImGearPixel color,int channel,int count,IImGearRectangle rect)
      {
        ArrayDIB srcdib=(ArrayDIB)im_dst;

        DirectionalWaveFilter oStrE = null;

        oStrE = new DirectionalWaveFilter(srcdib, angle,amplitude,frequency,phase,attenuation,
          interpolate,color,channel,count,rect);

        if (oStrE != null)
          oStrE.Apply();

        return(srcdib);
      }
    }

    /// <summary>
    /// Straight wave whose distance is measured across a line through the origin, with samples
    /// displaced along (sin angle, cos angle).
    /// </summary>
    internal class DirectionalWaveFilter : DistortionFilterBase
    {
      double slope;
      double cosa;
      double x_unit;
      double y_unit;
      bool flag_a_is_equal_zero;
      double z_unit;

      public DirectionalWaveFilter(ArrayDIB srcdib,float angle,float amplitude,
        float frequency, float phase, float attenuation, bool interpolate,
        ImGearPixel color,int nChannel,int count,IImGearRectangle rect)
        : base(srcdib,new ImGearPoint(0,0),0,interpolate,color,nChannel,count,rect)
      {
        // Center stays (0,0), so offsets are absolute coordinates, and Radius, the area's rounded
        // diagonal, sizes the table.
        int w = Width;
        int h = Height;
        Radius=(int)(Math.Sqrt(w*w+h*h)+0.5);

        int i;
        double x;
        double deltaX=1.0/(Radius-1);

        Weights=new double[Radius];

        const double eps=1e-12;

        double shift_u=2*System.Math.PI*frequency*Radius;
        amplitude*=100;
        attenuation*=Radius;
        // An angle within 1e-6 radians of π/2 uses the x coordinate as distance, bypassing the
        // tangent, which is unbounded there.
        double t=angle-System.Math.PI/2;
        if(t*t<eps)
        {
          slope=1;
          cosa=1;
          flag_a_is_equal_zero=true;
        }
        else
        {
          slope=System.Math.Tan(angle);
          cosa=Math.Sqrt(slope*slope+1);
          flag_a_is_equal_zero=false;
        }
        // z_unit is the step for lifting negative distances: 1/frequency, or Radius when frequency
        // is near zero.
        if (frequency*frequency<eps)
          z_unit=-1;
        else
          z_unit=1/frequency;

        x_unit=System.Math.Sin(angle);
        y_unit=System.Math.Cos(angle);

        for(i=0,x=0;i<Radius;)
        {
          Weights[i]=0+System.Math.Exp(-attenuation*x)*
            System.Math.Sin(phase+shift_u*x)*amplitude;
          ++i;
          x+=deltaX;
        }
      }

      public override double GetDistance(int x, int y)
      {
        if(flag_a_is_equal_zero)
          return(x);

        // Signed distance from the line y = slope·x; e.g. slope 1 and point (0,2) give 2/1.414 =
        // 1.414. Negative values are raised by whole steps to a non-negative table position.
        double d=(double)(y-slope*x)/cosa;

        if(z_unit<0)
        {
          while(d<0)
            d+=Radius;
        }
        else
        {
          while(d<0)
            d+=z_unit;
        }
        return(d);
      }

      public override void GetNewCoordinates(double scale, int oldx, int oldy,
        out double x, out double y)
      {
        x=oldx+x_unit*scale;
        y=oldy+y_unit*scale;
      }
    }

    internal class QuadrilateralWarpOperation
    {
      /// <summary>
      /// Returns the new image Render builds; the input is left unchanged.
      /// </summary>
      static public ImGearDIB Apply(ImGearDIB im_dst,ImGearPoint rot0,
        ImGearPoint rot1,ImGearPoint rot2,ImGearPoint rot3,
        ImGearPixel color,int channel,int count,IImGearRectangle rect)
      {
        ArrayDIB srcdib=(ArrayDIB)im_dst;

        QuadrilateralWarpFilter oStrE=null;

        oStrE=new QuadrilateralWarpFilter(srcdib,rot0,rot1,rot2,rot3,
          color,channel,count,rect);

        if (oStrE != null)
          return(oStrE.Render());
        return(srcdib);
      }
    }

    /// <summary>
    /// Maps the whole source image onto the quadrilateral given by four corner points by inverting
    /// a bilinear map, with nearest-neighbour sampling.
    /// </summary>
    internal class QuadrilateralWarpFilter : ColorConversion.ChannelStatistics
    {
      protected ArrayDIB Source;
      /// <summary>
      /// First, second, third and fourth corners receive the source's top-left, top-right,
      /// bottom-left and bottom-right.
      /// </summary>
      protected ImGearPoint FirstCorner,SecondCorner,ThirdCorner,FourthCorner;
      protected ImGearPixel FillColor;

      public QuadrilateralWarpFilter(ArrayDIB srcdib,ImGearPoint point0,ImGearPoint point1,
        ImGearPoint point2,ImGearPoint point3,
        ImGearPixel color,int nChannel,int count,IImGearRectangle rect)
        : base(srcdib,nChannel,count,rect)
      {
        Source=srcdib;
        FirstCorner=point0;
        SecondCorner=point1;
        ThirdCorner=point2;
        FourthCorner=point3;
        if (color != null && color.ChannelCount <= LastChannel)
          LastChannel = color.ChannelCount - 1;
        FillColor=color;
      }

      public ArrayDIB Render()
      {
        int w=Source.Width;
        int h=Source.Height;

        ArrayDIB im_dst=null;

        // The new image starts as a copy of Source with its attributes; the loop then rewrites
        // each pixel, either sampled or fill colour.
        im_dst=new ArrayDIB(w,h,Source.ColorSpace,Source.ChannelDepths,true);

        ImGearDIB.CopyAttributes(im_dst,Source);
        ImGearDIB.CopyPixels(im_dst,Source);

        int i,j,k;
        double z=0;
        double w1=0;

        int bitsPerChannel=Source.BitsPerChannel;
        byte[] src_b=null;
        byte[] dst_b=null;
        short[] src_s=null;
        short[] dst_s=null;
        int[] src_i=null;
        int[] dst_i=null;

        switch(bitsPerChannel)
        {
          case 8:
          src_b=(byte[])Source.Pixels;
          dst_b=(byte[])im_dst.Pixels;
          break;
          case 16:
          src_s=(short[])Source.Pixels;
          dst_s=(short[])im_dst.Pixels;
          break;
          case 32:
          src_i=(int[])Source.Pixels;
          dst_i=(int[])im_dst.Pixels;
          break;
        }

        // With P0..P3 the corners, the forward map is P(z,w) = P0 - z·(P0-P1) - w·(P0-P2) + z·w·u;
        // xc/yc, ex/ey and u/v are those three vectors.
        int xc = FirstCorner.X - SecondCorner.X;
        int yc = FirstCorner.Y - SecondCorner.Y;

        int ex=FirstCorner.X-ThirdCorner.X;
        int ey=FirstCorner.Y-ThirdCorner.Y;

        int u=FirstCorner.X-SecondCorner.X-ThirdCorner.X+FourthCorner.X;
        int v=FirstCorner.Y-SecondCorner.Y-ThirdCorner.Y+FourthCorner.Y;

        // For a target point, substituting z from the x equation into the y equation leaves d0·w²
        // + b·w + c1 = 0, whose per-pixel coefficients are built from these constants.
        int d0=ey*u-ex*v;
        int d1=ey*xc-ex*yc;

        int[] c=new int[ChannelCount];
        // FillColor is indexed for every channel, so this filter requires a non-null fill colour
        // that has at least ChannelCount channels.
        for(k=0;k<ChannelCount;++k)
          c[k]=FillColor[k];

        for(j=0;j<h;++j)
        {
          int dstrow=im_dst.GetRowOffset(j);

          int y=FirstCorner.Y-j;
          int ady=y*u+d1;
          int ayc=y*xc;
          for(i=0;i<w;++i)
          {
            bool isDefaultColor=false;
            int x=FirstCorner.X-i;
            int b=-(ady-x*v);
            int c1=ayc-x*yc;

            // d0 zero makes the equation linear; with b also zero no w is found and the fill
            // colour is used.
            if(d0==0)
            {
              if(b==0)
                isDefaultColor=true;
              else
                w1=-(double)c1/b;
            }
            else
            {
              double dSQRT = (double)b * (double)b - 4.0 * d0 * c1;
              if (dSQRT >= 0)
              {
                double D=Math.Sqrt(dSQRT);
                // Takes the + root, falling back to the - root when it lies outside 0..1.
                w1=(-b+D)/d0/2;
                if(w1<0 || w1>1)
                  w1=(-b-D)/d0/2;
              }
              else
                isDefaultColor=true;                
            }

            if(!isDefaultColor && w1 >= 0 && w1 <= 1)
            {
              // A zero denominator gives an infinite or NaN z, which fails the range test and so
              // the fill colour.
              z=(x-w1*ex)/(xc-w1*u);
              if(z >= 0 && z <= 1)
              {
                // Nearest source pixel; e.g. width 101 and z 0.25 give column (int)(100*0.25 +
                // 0.5) = 25.
                int xs=(int)((w-1)*z+0.5);
                int ys=(int)((h-1)*w1+0.5);
                int ofss=Source.GetRowOffset(ys)+xs*ChannelCount;
                
                switch(bitsPerChannel)
                {
                  case 8:
                    for(k=0;k<ChannelCount;++k)
                      dst_b[dstrow++]=src_b[ofss++];
                    break;
                  case 16:
                    for(k=0;k<ChannelCount;++k)
                      dst_s[dstrow++]=src_s[ofss++];
                    break;
                  case 32:
                    for(k=0;k<ChannelCount;++k)
                      dst_i[dstrow++]=src_i[ofss++];
                    break;
                }
              }
              else
                isDefaultColor=true;
            }
            else
              isDefaultColor=true;

            // Every channel of an unmapped pixel takes FillColor, truncated by the cast to the
            // element type.
            if(isDefaultColor)
            {
              switch(bitsPerChannel)
              {
                case 8:
                  for(k=0;k<ChannelCount;++k)
                    dst_b[dstrow++]=(byte)(c[k]);
                  break;
                case 16:
                  for(k=0;k<ChannelCount;++k)
                    dst_s[dstrow++]=(short)(c[k]);
                  break;
                case 32:
                  for(k=0;k<ChannelCount;++k)
                    dst_i[dstrow++]=c[k];
                  break;
              }
            }
          }
        }
        return(im_dst);
      }
    }

    /// <summary>
    /// Spherical bulge or dent over a disc whose final Radius is the base radius hr of a cap of
    /// depth |height| on a sphere of the given radius.
    /// </summary>
    internal class RadialWaveFilter : DistortionFilterBase
    {
      public RadialWaveFilter(ArrayDIB srcdib,ImGearPoint center,int radius,
        int height,bool interpolate,ImGearPixel color,int nChannel,int count,IImGearRectangle rect)
        : base(srcdib,center,radius,interpolate,color,nChannel,count,rect)
      {
        if(height>=Radius)
          height=Radius-1;
        else if(height<=-Radius)
          height=-Radius+1;

        // Set up end positions.
        int h=height<0?-height:height;
        // Example: radius 10 and height 2 give hr = (int)sqrt(2*18 + 0.5) = 6 and lambda 0.6.
        int hr=(int)Math.Sqrt(h*(2*Radius-h)+0.5);

        if(hr>0)
        {
          int i;
          double t;
          double deltaRadius=1.0/Radius;
          double lambda=(double)hr/(double)Radius;

          Weights=new double[hr];
          if(height>0)
          {
            Weights[0]=0;
            // Weights tend to 1 as i nears hr; with hr 6 the factor is 6/(1 - 0.8) = 30, so entry
            // 3 is (1 - 0.954)*30/3 = 0.461.
            double gainFactor=(double)(hr)/(1 - Math.Sqrt(1 - lambda*lambda));
            for(i=1,t=deltaRadius;i<hr;)
            {
              Weights[i]=(1 - Math.Sqrt(1 - t*t))*gainFactor/i;
              ++i;
              t+=deltaRadius;
            }
          }
          else
          {
            // Weights fall from 1/sqrt(1 - lambda²), 1.25 for lambda 0.6, toward 1 at hr.
            double gainFactor=1.0/Math.Sqrt(1 - lambda*lambda);
            for(i=0,t=0;i<hr;)
            {
              Weights[i]= Math.Sqrt(1 - t*t) * gainFactor;
              ++i;
              t+=deltaRadius;
            }
          }
        }
        // hr 0 leaves Weights unallocated, but Radius 0 means no pixel passes the distance test.
        Radius=hr;
      }

      public override double GetDistance(int x, int y)
      {
        return Math.Sqrt(x*x+y*y);
      }

      public override void GetNewCoordinates(double scale, int oldx, int oldy,
        out double x, out double y)
      {
        y=oldy*scale;
        x=oldx*scale;
      }
    }

    internal class RadialWaveOperation
    {
      static public ImGearDIB Apply(ImGearDIB im_dst,ImGearPoint center,int radius,
        int height, bool interpolate, ImGearPixel color, int channel, int count,
        IImGearRectangle rect)
      {
        ArrayDIB srcdib=(ArrayDIB)im_dst;

        RadialWaveFilter oStrE=null;

        oStrE=new RadialWaveFilter(srcdib,center,radius,height,
          interpolate,color,channel,count,rect);

        if (oStrE != null)
          oStrE.Apply();

        return(srcdib);
      }
    }

    /// <summary>
    /// Lens over an ellipse, mapped to a circle of radius max(RadiusX, RadiusY) by GetDistance.
    /// </summary>
    internal class EllipticalLensFilter : DistortionFilterBase
    {
      protected double RadiusX, RadiusY;

      public EllipticalLensFilter(ArrayDIB srcdib,ImGearPoint center,float height,
        int radiusX,int radiusY,bool interpolate,ImGearPixel color,int nChannel,int count,
        IImGearRectangle rect)
        : base(srcdib,center,0,interpolate,color,nChannel,count,rect)
      {
        RadiusX=radiusX;
        RadiusY=radiusY;
        if(RadiusX<0)
          RadiusX=0;
        if(RadiusY<0)
          RadiusY=0;

        // Set up end position
        int i;
        double t;
        float h=height<0 ? -height : height;

        Radius=RadiusX>RadiusY ? (int)(RadiusX) : (int)(RadiusY);
        if(Radius>0)
        {
          double deltaRadius=1.0/Radius;
          Weights=new double[Radius];
          // q4 = 4·h²/Radius⁴; e.g. height 50 and Radius 10 give q4 1 and CQ2 0.707, so a positive
          // height weights 0.707 at the centre rising toward 1 at the rim, and a negative one
          // gives 2 minus these.
          double q2= Math.Sqrt(h);
          q2/=Radius;
          double q4= 4*q2*q2*q2*q2;
          double CQ2= 1.0/(Math.Sqrt(1+q4));
          if(height>0)
          {
            for(i=0,t=0;i<Radius;)
            {
              Weights[i]= CQ2*Math.Sqrt(1 + q4*t*t);
              ++i;
              t+=deltaRadius;
            }
          }
          else
          {
            // This branch starts t at deltaRadius, one step ahead of the positive branch.
            for(i=0,t=deltaRadius;i<Radius;)
            {
              Weights[i]= 2.0-CQ2*Math.Sqrt(1 + q4*t*t);
              ++i;
              t+=deltaRadius;
            }
          }
        }
      }

      /// <summary>
      /// Stretches the shorter axis to the longer; e.g. RadiusX 20, RadiusY 10 and point (0,5) give
      /// 10, the same as (10,0).
      /// </summary>
      public override double GetDistance(int x, int y)
      {
        double t;
        if(RadiusX>RadiusY)
        {
          t= y*RadiusX/RadiusY;
          return Math.Sqrt(x*x+t*t);
        }
        else
        {
          t= x*RadiusY/RadiusX;
          return Math.Sqrt(t*t+y*y);
        }
      }

      public override void GetNewCoordinates(double scale, int oldx, int oldy,
        out double x, out double y)
      {
        y=oldy*scale;
        x=oldx*scale;
      }

      /// <summary>
      /// Bounding box of the ellipse, truncated to whole offsets.
      /// </summary>
      public override void GetRange(out int xstart, out int xend, out int ystart,
        out int yend)
      {
        xstart= (int)( -RadiusX + 1);
        xend=(int)(RadiusX - 1);
        ystart=(int)( -RadiusY + 1);
        yend= (int)(RadiusY - 1);
      }
    }

    internal class EllipticalLensOperation
    {
      static public ImGearDIB Apply(ImGearDIB im_dst,ImGearPoint center,float height,
        int radiusX, int radiusY, bool interpolate, ImGearPixel color, int nChannel, int count,
        IImGearRectangle rect)
      {
        ArrayDIB srcdib=(ArrayDIB)im_dst;

        EllipticalLensFilter oStrE=null;

          oStrE=new EllipticalLensFilter(srcdib,center,height,radiusX,radiusY,
            interpolate,color,nChannel,count,rect);

        if (oStrE != null)
          oStrE.Apply();

        return(srcdib);
      }
    }
  }
}
