using System;
using ImageGear.Core;

namespace App.Imaging
{
    /// <summary>
    /// The functional lights of ImGearEffects (RadialLight, DirectionalLight and their free
    /// forms): white light is added to the colour channels of every pixel in the region, by a
    /// wave along the distance from a centre (radial) or along a direction given in degrees
    /// (directional). The position t runs from 0 to 1 across the region; the wave is
    /// sin(2 pi frequency t + phase) or, in the free forms, the points read as a profile over t
    /// (linearly interpolated). It is scaled by the channel's amplitude (amplitude[c], the last
    /// one serving the channels beyond it) and by exp(-attenuation t), then added as a share of
    /// the channel's maximum and clamped. The DIB is changed in place and returned.
    /// </summary>
    internal class LightingEffect : ColorConversion.SourceRegion
    {
        private readonly ImGearDIB dib;
        private readonly ImGearPoint center;
        private readonly bool radial;
        private readonly double directionX;
        private readonly double directionY;
        private readonly float[] points;
        private readonly float[] amplitude;
        private readonly float frequency;
        private readonly float phase;
        private readonly float attenuation;

        private LightingEffect(ImGearDIB dib, ImGearPoint center, bool radial, float direction, float[] points, float[] amplitude, float frequency, float phase, float attenuation, IImGearRectangle rect)
            : base(dib, rect)
        {
            this.dib = dib;
            this.center = center;
            this.radial = radial;
            this.directionX = Math.Cos(direction * Math.PI / 180.0);
            this.directionY = Math.Sin(direction * Math.PI / 180.0);
            this.points = points;
            this.amplitude = amplitude;
            this.frequency = frequency;
            this.phase = phase;
            this.attenuation = attenuation;
        }

        public static ImGearDIB a(ImGearDIB dib, ImGearPoint center, float[] amplitude, float frequency, float phase, float attenuation, IImGearRectangle rect)
        {
            return new LightingEffect(dib, center, true, 0f, null, amplitude, frequency, phase, attenuation, rect).Apply();
        }

        public static ImGearDIB a(ImGearDIB dib, float direction, float[] amplitude, float frequency, float phase, float attenuation, IImGearRectangle rect)
        {
            return new LightingEffect(dib, default(ImGearPoint), false, direction, null, amplitude, frequency, phase, attenuation, rect).Apply();
        }

        public static ImGearDIB a(ImGearDIB dib, ImGearPoint center, float[] points, float[] amplitude, float frequency, float phase, float attenuation, IImGearRectangle rect)
        {
            return new LightingEffect(dib, center, true, 0f, points, amplitude, frequency, phase, attenuation, rect).Apply();
        }

        public static ImGearDIB a(ImGearDIB dib, float direction, float[] points, float[] amplitude, float frequency, float phase, float attenuation, IImGearRectangle rect)
        {
            return new LightingEffect(dib, default(ImGearPoint), false, direction, points, amplitude, frequency, phase, attenuation, rect).Apply();
        }

        private ImGearDIB Apply()
        {
            if (amplitude == null || amplitude.Length == 0)
                return dib;
            int colors = Math.Min(dib.ColorSpace.ColorChannelCount, dib.ChannelCount);
            double centerX = center.X;
            double centerY = center.Y;
            // The largest position value over the region's corners scales t to 0..1.
            double low = double.MaxValue, high = double.MinValue;
            foreach (int cx in new int[] { Left, Right })
                foreach (int cy in new int[] { Top, Bottom })
                {
                    double p = Position(cx, cy, centerX, centerY);
                    low = Math.Min(low, p);
                    high = Math.Max(high, p);
                }
            if (radial)
                low = 0;
            double span = high - low;
            if (span <= 0)
                span = 1;
            for (int y = Top; y <= Bottom; y++)
            {
                ImGearPixelArray row = dib.GetRowCopy(Left, y, Width);
                for (int x = 0; x < Width; x++)
                {
                    double t = (Position(Left + x, y, centerX, centerY) - low) / span;
                    double light = Wave(t) * Math.Exp(-attenuation * t);
                    for (int c = 0; c < colors; c++)
                    {
                        int max = (1 << dib.ChannelDepths[c]) - 1;
                        int value = row[x, c] & max;
                        double gain = amplitude[Math.Min(c, amplitude.Length - 1)];
                        double result = value + gain * light * max;
                        row[x, c] = (int)Math.Max(0, Math.Min(max, Math.Round(result)));
                    }
                }
                dib.UpdateRowFrom(Left, y, row);
            }
            return dib;
        }

        private double Position(int x, int y, double centerX, double centerY)
        {
            if (radial)
            {
                double dx = x - centerX, dy = y - centerY;
                return Math.Sqrt(dx * dx + dy * dy);
            }
            return x * directionX + y * directionY;
        }

        private double Wave(double t)
        {
            if (points == null)
                return Math.Sin(2 * Math.PI * frequency * t + phase);
            if (points.Length == 0)
                return 0;
            if (points.Length == 1)
                return points[0];
            double at = t * (points.Length - 1);
            int i = Math.Min((int)at, points.Length - 2);
            double f = at - i;
            return points[i] * (1 - f) + points[i + 1] * f;
        }
    }
}
