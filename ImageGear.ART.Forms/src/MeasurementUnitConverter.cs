/*
 * Turns a measurement unit and an image resolution into X and Y aspect fractions. Callers set Unit
 * and Resolution, then call Apply, and only then read the four Aspect properties, which stay at
 * zero until Apply runs. The Resolution setter normalizes its input and then stores it in meters.
 * A missing resolution falls back to 300 per inch, and a non-absolute one becomes 300 per inch on
 * Y with X scaled by the same ratio.
 */
using System;
using ImageGear.Core;

namespace ImageGear.ART.Forms
{
    internal class MeasurementUnitConverter
    {
        ImGearARTMeasurementUnit unit;
        ImGearResolution resolution;
        int aspectNumeratorX;
        int aspectNumeratorY;
        int aspectDenominatorX;
        int aspectDenominatorY;

        public int AspectNumeratorX
        {
            get { return this.aspectNumeratorX; }
        }

        public int AspectNumeratorY
        {
            get { return this.aspectNumeratorY; }
        }

        public int AspectDenominatorX
        {
            get { return this.aspectDenominatorX; }
        }

        public int AspectDenominatorY
        {
            get { return this.aspectDenominatorY; }
        }

        public ImGearARTMeasurementUnit Unit
        {
            set
            {
                this.unit = value;
            }
        }

        public IImGearResolution Resolution
        {
            set
            {
                this.resolution.Units = value.Units;
                this.resolution.XNumerator = value.XNumerator;
                this.resolution.XDenominator = value.XDenominator;
                this.resolution.YNumerator = value.YNumerator;
                this.resolution.YDenominator = value.YDenominator;
                // When both numerators are zero the source carries no resolution, so 300/1 per
                // inch is used for both axes.
                if ( ( this.resolution.XNumerator == 0 ) && ( this.resolution.YNumerator == 0 ) )
                {
                    this.resolution.XNumerator = 300;
                    this.resolution.YNumerator = 300;
                    resolution.XDenominator = resolution.YDenominator = 1;
                    this.resolution.Units = ImGearResolutionUnits.Inches;
                }
                if ( this.resolution.Units == ImGearResolutionUnits.NotAbsolute )
                {
                    // Keeps the X-to-Y ratio while fixing Y at 300 per inch. With X at 2/1 and Y
                    // at 1/1, XNumerator becomes 600000000 over 1000000, that is 600 against Y's
                    // 300.
                    this.resolution.XNumerator = (int)( 300000000 * ( (double)this.resolution.XNumerator / (double)this.resolution.XDenominator ) / ( (double)this.resolution.YNumerator / (double)this.resolution.YDenominator ) );
                    this.resolution.XDenominator = 1000000;
                    this.resolution.YNumerator = 300000000;
                    this.resolution.YDenominator = 1000000;
                    this.resolution.Units = ImGearResolutionUnits.Inches;
                }
                this.resolution.ConvertUnits( ImGearResolutionUnits.Meters );
            }
        }

        public void Apply()
        {
            // Both numerators get the unit's AspectNumerator, and only the denominators differ per
            // axis.
            this.aspectNumeratorX =
            this.aspectNumeratorY = this.unit.AspectNumerator;
            // Scales the unit's denominator by the rounded per-meter resolution, so an
            // AspectDenominator of 1 and an XNumerator of 11811 over 1 give 11811.
            this.aspectDenominatorX = this.unit.AspectDenominator * (int)Math.Round( (double)this.resolution.XNumerator / (double)this.resolution.XDenominator );
            this.aspectDenominatorY = this.unit.AspectDenominator * (int)Math.Round( (double)this.resolution.YNumerator / (double)this.resolution.YDenominator );
        }
    }
}
