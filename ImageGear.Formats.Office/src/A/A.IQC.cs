/*
 * Produces the frame for a picture element. A generator is created and runs the base-class steps:
 * placeholder and style, then shape properties, then geometry. After that, the referenced image is
 * added at the transform's top-left, sized to the transform's width and height.
 */
using System;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Presentation;

namespace A
{
    internal class IQC : HQC
    {
        private Picture picture;

        private IQC(Picture picture, JYC context, DTC parentGroup)
            : base(context, parentGroup)
        {
            this.picture = picture;
        }

        /// <summary>
        /// Returns true only when the picture declares a placeholder; missing non-visual properties
        /// count as no placeholder.
        /// </summary>
        public static bool QB(Picture picture)
        {
            if (picture.NonVisualPictureProperties != null && picture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties != null)
            {
                return picture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape != null;
            }

            return false;
        }

        public static YUC JB(Picture picture, JYC context, DTC parentGroup)
        {
            var generator = new IQC(picture, context, parentGroup);
            generator.Generate();

            return generator.Y;
        }

        private void Generate()
        {
            // A non-empty drawing name becomes the frame's Id; otherwise the Id is left unchanged.
            if (picture.NonVisualPictureProperties != null)
            {
                if (picture.NonVisualPictureProperties.NonVisualDrawingProperties != null)
                {
                    string name = picture.NonVisualPictureProperties.NonVisualDrawingProperties.Name;
                    if (!String.IsNullOrEmpty(name))
                    {
                        Y.Id = name;
                    }
                }
            }

            // EB runs before KB and LB so that the picture's own style and properties override the
            // inherited placeholder values.
            EB(picture.NonVisualPictureProperties);
            KB(picture.ShapeStyle);
            LB(picture.ShapeProperties, false);

            OB();

            BlipFill fill = picture.BlipFill;
            if (fill != null)
            {
                if (fill.Blip != null)
                {
                    var imagePart = AB.P(fill.Blip.Embed) as ImagePart;
                    if (imagePart != null)
                    {
                        // The image size is the transform's width and height truncated to int, so
                        // the transform must already be set by LB.
                        var imageFill = WWC.HE(AB.O, imagePart.GetStream(), (int)ShapeTransform.BoundingBox.H, (int)ShapeTransform.BoundingBox.I, fill.SourceRectangle, WWC.LF(fill), AB.K);
                        if (imageFill != null)
                        {
                            // Both the element's X/Y and its bounding box origin are set to the
                            // transform's left and top.
                            imageFill.X = imageFill.BoundingBox.F = ShapeTransform.BoundingBox.F;
                            imageFill.Y = imageFill.BoundingBox.G = ShapeTransform.BoundingBox.G;
                            Y.CF(imageFill);
                        }
                    }
                }
            }
        }
    }
}
