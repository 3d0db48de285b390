/*
 * Adds a straight-band bulge or dent along one image row or column, reusing
 * DistortionFilterBase.Apply with distance and displacement measured across that line only.
 * AxisWaveFilter places Center on the chosen row or column, builds the same cap-shaped Weights as
 * the radial wave and shrinks Radius to the band's half-width; AxisWaveOperation casts the DIB to
 * ArrayDIB, runs the filter in place and returns it.
 */
using App.Metadata;
using ImageGear.Core;
using BagOperations;
using System;

namespace App
{
  namespace Imaging
  {
    internal class AxisWaveFilter : DistortionFilterBase
    {
      protected bool Horizontal;

      public AxisWaveFilter(ArrayDIB srcdib,int position, int radius,
        int height,bool horizontal, bool interpolate,ImGearPixel pixel, int nChannel, int count,
        IImGearRectangle rect)
        : base(srcdib,new ImGearPoint(0,0),radius,interpolate,pixel,nChannel,count,rect)
      {
        // Horizontal bands centre on row position, vertical ones on column position; the other
        // coordinate stays 0, so offsets along the band are absolute.
        if(horizontal)
          Center.Y=position;
        else
          Center.X=position;

        Horizontal=horizontal;

        // Set up end position to variable Radius.
        if(height>=Radius)
          height=Radius-1;
        else if(height<=-Radius)
          height=-Radius+1;

        int h=height<0 ? -height : height;
        // Half-width of the band, e.g. radius 10 and height 2 give 6; Weights follow the same
        // profiles as the radial wave, and hr 0 leaves the band empty.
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
            double q2=hr/(1 - System.Math.Sqrt(1 - lambda*lambda ));
            for(i=1,t=deltaRadius;i<hr;)
            {
              Weights[i]=(1 - System.Math.Sqrt(1 - t*t ))*q2/i;
              ++i;
              t+=deltaRadius;
            }
          }
          else
          {
            double q2=1.0/System.Math.Sqrt(1 - lambda*lambda );
            Weights[0]=q2;
            for(i=1,t=deltaRadius;i<hr;)
            {
              Weights[i]= System.Math.Sqrt(1 - t*t) * q2;
              ++i;
              t+=deltaRadius;
            }
          }
        }
        Radius=hr;
      }

      public override double GetDistance(int x, int y)
      {
        // Distance is only the offset across the band.
        int t=Horizontal ? y : x;
        return t<0 ? -t : t;
      }

      public override void GetNewCoordinates(double scale, int oldx, int oldy,
        out double x, out double y)
      {
        // Only the coordinate across the band is scaled; the one along it is kept.
        if(Horizontal)
        {
          y=oldy*scale;
          x=oldx;
        }
        else
        {
          y=oldy;
          x=oldx*scale;
        }
      }

      public override void GetRange(out int xstart, out int xend, out int ystart,
        out int yend)
      {
        // Along the band the range covers columns 0 to Width-1 or rows 0 to Height-1 before
        // clipping; across it, Radius-1 each way.
        if(Horizontal)
        {
          xstart= 0;
          xend= Width - 1;
          ystart= -Radius + 1;
          yend= Radius - 1;
        }
        else
        {
          xstart= -Radius + 1;
          xend= Radius - 1;
          ystart= 0;
          yend= Height - 1;
        }
      }
    }

    internal class AxisWaveOperation
    {
      static public ImGearDIB Apply(ImGearDIB im_dst,int position, int radius,
        int height, bool horizontal, bool interpolate, ImGearPixel color, int channel, int count,
        IImGearRectangle rect)
      {
        ArrayDIB srcdib=(ArrayDIB)im_dst;

        AxisWaveFilter oStrE=null;

        oStrE=new AxisWaveFilter(srcdib,position,radius,height,
          horizontal,interpolate,color,channel,count,rect);

        if (oStrE != null)
          oStrE.Apply();

        return(srcdib);
      }
    }
  }
}
