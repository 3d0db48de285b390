/*
 * Prepares two pieces of display state for annotation rendering. ScaleCalculator copies an
 * incoming image resolution into its own object and converts it to dots per meter. When
 * UpdateScale runs, it multiplies the rounded density on each axis by the measurement unit's
 * aspect values to give the pixel aspect and scaled sizes. Set Resolution and MeasurementUnit
 * before calling UpdateScale: it reads both, and its outputs stay zero or stale until then.
 * AlignmentSettings turns a requested fit mode and alignment into their equivalents for a given
 * image orientation, mirroring or exchanging axes as that orientation requires.
 */
using System;
using ImageGear.Core;
using ImageGear.ART;
using ImageGear.Display;

namespace App.Annotations
{
    internal class ScaleCalculator
    {
        /// <summary>
        /// These four outputs stay 0 until UpdateScale is first called, and they change only when
        /// it is called again.
        /// </summary>
        private int pixelAspectX = 0;
        private int pixelAspectY = 0;
        private int scaledWidth = 0;
        private int scaledHeight = 0;
        /// <summary>
        /// Only UpdateScale reads this, so a new unit takes effect on the next UpdateScale call.
        /// </summary>
        private ImGearARTMeasurementUnit unit = ImGearARTMeasurementUnit.Meter;
        /// <summary>
        /// The setter copies values into this one instance rather than keeping the caller's object,
        /// so later changes to the object passed in do not reach here; the getter, however, hands
        /// out this live instance.
        /// </summary>
        private ImGearResolution resolution = new ImGearResolution(ImGearResolutionUnits.DPM);

        public int PixelAspectX { get { return pixelAspectX; } }
        public int PixelAspectY { get { return pixelAspectY; } }
        public int ScaledWidth { get { return scaledWidth; } }
        public int ScaledHeight { get { return scaledHeight; } }
        public ImGearARTMeasurementUnit MeasurementUnit { set { unit = value; } }

        public IImGearResolution Resolution
        {
            get { return resolution; }
            set
            {
                // All components are copied first so that the checks below see the incoming values
                // together.
                resolution.Units = value.Units;
                resolution.XNumerator = value.XNumerator;
                resolution.XDenominator = value.XDenominator;
                resolution.YNumerator = value.YNumerator;
                resolution.YDenominator = value.YDenominator;

                // Both numerators zero means no density at all, so 300/1 DPI is used on both axes;
                // because Units then becomes DPI, the NO branch below is skipped.
                if (resolution.XNumerator == 0 && resolution.YNumerator == 0)
                {
                    resolution.XNumerator = 300;
                    resolution.YNumerator = 300;
                    resolution.XDenominator = resolution.YDenominator = 1;
                    resolution.Units = ImGearResolutionUnits.DPI;
                }

                // Units NO gives only a ratio between the axes, so Y is pinned to 300 DPI
                // (300000000/1000000) and X is scaled by the X/Y ratio over the same denominator.
                // Example: X 2/1 and Y 1/1 give XNumerator 600000000, that is 600 DPI against Y's
                // 300, which keeps the 2:1 aspect.
                if (resolution.Units == ImGearResolutionUnits.NO)
                {
                    resolution.XNumerator = (int)(3e+08 * ((double)resolution.XNumerator / (double)resolution.XDenominator) / ((double)resolution.YNumerator / (double)resolution.YDenominator));
                    resolution.XDenominator = 1000000;
                    resolution.YNumerator = 300000000;
                    resolution.YDenominator = 1000000;
                    resolution.Units = ImGearResolutionUnits.DPI;
                }

                // Whichever branch ran, the stored value ends in dots per meter, which UpdateScale
                // relies on.
                resolution.ConvertUnits(ImGearResolutionUnits.DPM);
            }
        }
        /// <summary>
        /// Both pixel aspects take the unit's AspectNumerator. Each scaled size is the unit's
        /// AspectDenominator times that axis's density, rounded to a whole number of dots per
        /// meter. Example: a stored X of 11811/1 DPM with an AspectDenominator of 2 gives
        /// ScaledWidth 23622.
        /// </summary>
        public void UpdateScale() { pixelAspectX = pixelAspectY = unit.AspectNumerator; scaledWidth = unit.AspectDenominator * (int)(Math.Round((double)resolution.XNumerator / (double)resolution.XDenominator)); scaledHeight = unit.AspectDenominator * (int)(Math.Round((double)resolution.YNumerator / (double)resolution.YDenominator)); }
    }
}


namespace App.Annotations
{
    /// <summary>
    /// Holds alignment and fit mode after translation for an image orientation; the setters are
    /// private, so ApplyOrientation is the only way to change them.
    /// </summary>
    internal class AlignmentSettings
    {
        private ImGearAlignmentHModes horizontalAlignment = ImGearAlignmentHModes.HORZ_LEFT;
        private ImGearAlignmentVModes verticalAlignment = ImGearAlignmentVModes.VERT_TOP;
        /// <summary>
        /// Starts at the enum's zero value until ApplyOrientation is called.
        /// </summary>
        private ImGearFitModes fitMode = default(ImGearFitModes);

        public ImGearAlignmentHModes HorizontalAlignment { get { return horizontalAlignment; } private set { horizontalAlignment = value; } }
        public ImGearAlignmentVModes VerticalAlignment { get { return verticalAlignment; } private set { verticalAlignment = value; } }
        public ImGearFitModes FitMode { get { return fitMode; } private set { fitMode = value; } }

        /// <summary>
        /// TOP_* and BOTTOM_* orientations keep the axes and mirror left/right or top/bottom as
        /// needed. LEFT_* and RIGHT_* orientations exchange axes, so the vertical request drives
        /// the horizontal alignment and the reverse. Example: RIGHT_TOP with HORZ_LEFT and VERT_TOP
        /// yields HORZ_RIGHT (VERT_TOP reversed) and VERT_TOP (from HORZ_LEFT). An orientation not
        /// listed leaves both alignments as they were.
        /// </summary>
        public void ApplyOrientation(ImGearOrientationModes orientation, ImGearFitModes fit, ImGearAlignmentHModes hAlign, ImGearAlignmentVModes vAlign)
        {
            switch (orientation)
            {
                case ImGearOrientationModes.TOP_LEFT:
                    HorizontalAlignment = hAlign;
                    VerticalAlignment = vAlign;
                    break;
                case ImGearOrientationModes.TOP_RIGHT:
                    HorizontalAlignment = MirrorHorizontal(hAlign);
                    VerticalAlignment = vAlign;
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    HorizontalAlignment = MirrorHorizontal(hAlign);
                    VerticalAlignment = MirrorVertical(vAlign);
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    HorizontalAlignment = hAlign;
                    VerticalAlignment = MirrorVertical(vAlign);
                    break;
                case ImGearOrientationModes.LEFT_TOP:
                    HorizontalAlignment = VerticalToHorizontal(vAlign);
                    VerticalAlignment = HorizontalToVertical(hAlign);
                    break;
                case ImGearOrientationModes.RIGHT_TOP:
                    HorizontalAlignment = VerticalToHorizontalReversed(vAlign);
                    VerticalAlignment = HorizontalToVertical(hAlign);
                    break;
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    HorizontalAlignment = VerticalToHorizontalReversed(vAlign);
                    VerticalAlignment = HorizontalToVerticalReversed(hAlign);
                    break;
                case ImGearOrientationModes.LEFT_BOTTOM:
                    HorizontalAlignment = VerticalToHorizontal(vAlign);
                    VerticalAlignment = HorizontalToVerticalReversed(hAlign);
                    break;
            }
            // When the axes are exchanged, fitting to height in the image frame means fitting to
            // width on screen, so these two modes swap. Every other fit mode, and every
            // orientation that keeps the axes, passes through unchanged.
            if (fit == ImGearFitModes.FIT_TO_HEIGHT || fit == ImGearFitModes.FIT_TO_WIDTH)
            {
                if (orientation == ImGearOrientationModes.LEFT_TOP || orientation == ImGearOrientationModes.RIGHT_TOP || orientation == ImGearOrientationModes.RIGHT_BOTTOM || orientation == ImGearOrientationModes.LEFT_BOTTOM)
                {
                    if (fit == ImGearFitModes.FIT_TO_HEIGHT)
                    {
                        FitMode = ImGearFitModes.FIT_TO_WIDTH;
                        return;
                    }
                    else if (fit == ImGearFitModes.FIT_TO_WIDTH)
                    {
                        FitMode = ImGearFitModes.FIT_TO_HEIGHT;
                        return;
                    }
                }
            }
            FitMode = fit;
        }

        /// <summary>
        /// Only left and right flip; center and any other value are returned as given.
        /// </summary>
        private ImGearAlignmentHModes MirrorHorizontal(ImGearAlignmentHModes hAlign)
        {
            switch (hAlign)
            {
                case ImGearAlignmentHModes.HORZ_LEFT:
                    return ImGearAlignmentHModes.HORZ_RIGHT;
                case ImGearAlignmentHModes.HORZ_RIGHT:
                    return ImGearAlignmentHModes.HORZ_LEFT;
            }
            return hAlign;
        }

        private ImGearAlignmentVModes MirrorVertical(ImGearAlignmentVModes vAlign)
        {
            switch (vAlign)
            {
                case ImGearAlignmentVModes.VERT_TOP:
                    return ImGearAlignmentVModes.VERT_BOTTOM;
                case ImGearAlignmentVModes.VERT_BOTTOM:
                    return ImGearAlignmentVModes.VERT_TOP;
            }
            return vAlign;
        }

        /// <summary>
        /// Left maps to top and right to bottom; anything else, including center, becomes vertical
        /// center.
        /// </summary>
        private ImGearAlignmentVModes HorizontalToVertical(ImGearAlignmentHModes hAlign)
        {
            switch (hAlign)
            {
                case ImGearAlignmentHModes.HORZ_LEFT:
                    return ImGearAlignmentVModes.VERT_TOP;
                case ImGearAlignmentHModes.HORZ_RIGHT:
                    return ImGearAlignmentVModes.VERT_BOTTOM;
            }
            return ImGearAlignmentVModes.VERT_CENTER;
        }

        /// <summary>
        /// Top maps to left and bottom to right; anything else becomes horizontal center.
        /// </summary>
        private ImGearAlignmentHModes VerticalToHorizontal(ImGearAlignmentVModes vAlign)
        {
            switch (vAlign)
            {
                case ImGearAlignmentVModes.VERT_TOP:
                    return ImGearAlignmentHModes.HORZ_LEFT;
                case ImGearAlignmentVModes.VERT_BOTTOM:
                    return ImGearAlignmentHModes.HORZ_RIGHT;
            }
            return ImGearAlignmentHModes.HORZ_CENTER;
        }

        /// <summary>
        /// This is HorizontalToVertical with the ends reversed: left maps to bottom and right to
        /// top.
        /// </summary>
        private ImGearAlignmentVModes HorizontalToVerticalReversed(ImGearAlignmentHModes hAlign)
        {
            switch (hAlign)
            {
                case ImGearAlignmentHModes.HORZ_LEFT:
                    return ImGearAlignmentVModes.VERT_BOTTOM;
                case ImGearAlignmentHModes.HORZ_RIGHT:
                    return ImGearAlignmentVModes.VERT_TOP;
            }
            return ImGearAlignmentVModes.VERT_CENTER;
        }

        /// <summary>
        /// Top maps to right and bottom to left; anything else becomes horizontal center.
        /// </summary>
        private ImGearAlignmentHModes VerticalToHorizontalReversed(ImGearAlignmentVModes vAlign)
        {
            switch (vAlign)
            {
                case ImGearAlignmentVModes.VERT_TOP:
                    return ImGearAlignmentHModes.HORZ_RIGHT;
                case ImGearAlignmentVModes.VERT_BOTTOM:
                    return ImGearAlignmentHModes.HORZ_LEFT;
            }
            return ImGearAlignmentHModes.HORZ_CENTER;
        }
    }
}
