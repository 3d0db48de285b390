/*
 * ImGearWordPage wraps an MKD page from pagination, takes its DIB as the internal image and
 * forwards rasterizing and drawing to it. Cropping, rotation and clip bounds are refused with the
 * obsolete vector page error. EB attaches the page to a document. ImGearWordDocument calls FB
 * before replacing its pages; FB detaches the page, resets its index to -1 and raises
 * PageDestroyed.
 */
using System;
using A;

namespace ImageGear.Formats.Office
{
    public class ImGearWordPage : global::ImageGear.Core.ImGearVectorPage
    {
        private MKD page;

        private Int32 pageIndex;

        internal ImGearWordPage(MKD page, Int32 index)
        {
            pageIndex = -1;
            this.page = page;
            InternalDIB = this.page.DIB;

            pageIndex = index;
        }

        public event EventHandler PageDestroyed;

        /// <summary>
        /// SB and UB give the rest of the assembly access to the wrapped MKD and to its SB.
        /// </summary>
        internal WO SB
        {
            get
            {
                return page.SB;
            }
        }

        internal global::ImageGear.Core.ImGearVectorPage UB
        {
            get
            {
                return page;
            }
        }

        /// <summary>
        /// The clone wraps the MKD's Clone result and keeps the same page index.
        /// </summary>
        public override global::ImageGear.Core.ImGearPage Clone()
        {
            return new ImGearWordPage(page.Clone() as MKD, pageIndex);
        }

        public override global::ImageGear.Core.ImGearRasterPage Rasterize()
        {
            return page.Rasterize();
        }

        public global::ImageGear.Core.ImGearRasterPage Rasterize(Int32 bitDepth, Int32 resolutionX, Int32 resolutionY)
        {
            return page.Rasterize(24, resolutionX, resolutionY);
        }

        public global::ImageGear.Core.ImGearRasterPage Rasterize(Double resolutionX, Double resolutionY)
        {
            // Rasterizing with only resolutions goes through the MKD's EC method rather than its
            // Rasterize method.
            return page.EC(resolutionX, resolutionY);
        }

        internal global::ImageGear.Core.ImGearRasterPage LB(Int32 bitDepth, Double resolutionX, Double resolutionY)
        {
            return page.LB(bitDepth, resolutionX, resolutionY);
        }

        internal global::ImageGear.Core.ImGearRasterPage EC(global::ImageGear.Core.ImGearDoublePoint origin, global::ImageGear.Core.ImGearSize size, Double resolutionX, Double resolutionY)
        {
            return page.EC(origin, size, resolutionX, resolutionY, 24);
        }

        internal override void AcceptCrop(global::App.Metadata.IBoundedObject value)
        {
            global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.ImGearErrorVectorPageObsolete, global::IGPowerpoint.JZC.B(11866));
        }

        internal override void AcceptRotate(global::App.Metadata.IRotationSettings value)
        {
            global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.ImGearErrorVectorPageObsolete, global::IGPowerpoint.JZC.B(11977));
        }

        internal override void SetClipBounds(Int32 x, Int32 y, Int32 width, Int32 height)
        {
            global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.ImGearErrorVectorPageObsolete, global::IGPowerpoint.JZC.B(12092));
        }

        internal override void AcceptDraw(global::App.Metadata.IRenderContext value)
        {
            page.AcceptDraw(value);
        }

        internal void EB(global::ImageGear.Core.ImGearDocument document)
        {
            base.AssignDocument(document);
        }

        /// <summary>
        /// The base document link is cleared first. Then pageIndex goes to -1, and subscribers
        /// receive this page as the sender with null event arguments.
        /// </summary>
        internal void FB()
        {
            base.ClearDocument();

            pageIndex = -1;
            if (PageDestroyed != null)
            {
                PageDestroyed(this, null);
            }
        }
    }
}
