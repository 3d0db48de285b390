// Written from its callers (ImGearDICOM.cs and the core's IImGearDICOMDisplaySettings): the DICOM
// display settings of a page, its VOI window (Window Center 0028,1050 and Window Width 0028,1051
// of the public DICOM standard) and the inversion, turned into a summary LUT by the linear window
// function of the standard.
using System;
using ImageGear.Core;

namespace ImageGear.Formats.DICOM
{
    public class ImGearDICOMDisplaySettings : IImGearDICOMDisplaySettings
    {
        private const int WindowCenterTag = 0x00281050;
        private const int WindowWidthTag = 0x00281051;
        private const int OutputDepth = 8;

        private bool inverted;
        private bool hasWindow;
        private double windowCenter;
        private double windowWidth;
        private ImGearLUT displaySummaryLUT;

        public ImGearDICOMDisplaySettings()
        {
        }

        /// <summary>
        /// The default settings of a page (ImGearRasterPage.GetDefaultDisplaySettings): a window
        /// over the whole range of a one-channel page.
        /// </summary>
        public static IImGearDICOMDisplaySettings GetInstance(ImGearRasterPage page)
        {
            ImGearDICOMDisplaySettings settings = new ImGearDICOMDisplaySettings();
            if (page != null && page.DIB != null && page.DIB.ChannelCount == 1)
            {
                settings.SetAutoVOITransform(page);
            }
            return settings;
        }

        public ImGearLUT DisplaySummaryLUT
        {
            get { return displaySummaryLUT; }
        }

        public bool Inverted
        {
            get { return inverted; }
            set { inverted = value; }
        }

        public void UpdateDisplaySummaryLUT(ImGearDIB dib)
        {
            displaySummaryLUT = BuildSummaryLUT(dib);
        }

        /// <summary>
        /// The LUT from a one-channel page's values to 8-bit display values; null where there is
        /// neither a window nor an inversion, or the page is not one channel of at most 16 bits.
        /// </summary>
        public ImGearLUT BuildSummaryLUT(ImGearDIB dib)
        {
            if (dib == null || dib.ChannelCount != 1 || dib.BitsPerChannel > 16 || (!hasWindow && !inverted))
            {
                return null;
            }
            int inputDepth = dib.BitsPerChannel;
            int maxOutput = (1 << OutputDepth) - 1;
            ImGearFullLUT lut = new ImGearFullLUT(inputDepth, false, OutputDepth, false);
            int count = 1 << inputDepth;
            double center = hasWindow ? windowCenter : count / 2.0;
            double width = hasWindow ? Math.Max(windowWidth, 1.0) : count;
            for (int value = 0; value < count; value++)
            {
                double output;
                if (value <= center - 0.5 - (width - 1) / 2)
                {
                    output = 0;
                }
                else if (value > center - 0.5 + (width - 1) / 2)
                {
                    output = maxOutput;
                }
                else
                {
                    output = ((value - (center - 0.5)) / Math.Max(width - 1, 1) + 0.5) * maxOutput;
                }
                int result = (int)Math.Round(Math.Max(0, Math.Min(maxOutput, output)));
                lut[value] = inverted ? maxOutput - result : result;
            }
            return lut;
        }

        public IImGearDICOMDisplaySettings Clone()
        {
            ImGearDICOMDisplaySettings copy = (ImGearDICOMDisplaySettings)MemberwiseClone();
            copy.displaySummaryLUT = null;
            return copy;
        }

        /// <summary>
        /// A window over the whole range of the page's values.
        /// </summary>
        internal void SetAutoVOITransform(ImGearRasterPage page)
        {
            int count = 1 << Math.Min(page.DIB.BitsPerChannel, 16);
            windowCenter = count / 2.0;
            windowWidth = count;
            hasWindow = true;
            UpdateDisplaySummaryLUT(page.DIB);
        }

        /// <summary>
        /// Takes the first window of the data set, where it has one.
        /// </summary>
        internal void Read(ImGearMetadataTree tree)
        {
            double center, width;
            if (tree != null && TryFirst(tree, WindowCenterTag, out center) && TryFirst(tree, WindowWidthTag, out width))
            {
                windowCenter = center;
                windowWidth = width;
                hasWindow = true;
            }
        }

        /// <summary>
        /// Writes the window into the data set, replacing the one there.
        /// </summary>
        internal void Write(ImGearMetadataTree tree)
        {
            if (tree == null || !hasWindow)
            {
                return;
            }
            SetLeaf(tree, WindowCenterTag, windowCenter);
            SetLeaf(tree, WindowWidthTag, windowWidth);
        }

        private static bool TryFirst(ImGearMetadataTree tree, int tag, out double value)
        {
            value = 0;
            ImGearMetadataLeaf leaf = tree.Children.LookUp(tag) as ImGearMetadataLeaf;
            if (leaf == null || leaf.Data == null)
            {
                return false;
            }
            object data = leaf.Data;
            if (data is Array)
            {
                Array values = (Array)data;
                if (values.Length == 0)
                {
                    return false;
                }
                data = values.GetValue(0);
            }
            value = Convert.ToDouble(data, System.Globalization.CultureInfo.InvariantCulture);
            return true;
        }

        private static void SetLeaf(ImGearMetadataTree tree, int tag, double value)
        {
            ImGearMetadataNode old = tree.Children.LookUp(tag);
            if (old != null)
            {
                tree.Children.Remove(old);
            }
            tree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM, tag, value, ImGearDICOMValueRepresentations.DecimalString, false));
        }
    }
}
