/*
 * Converts a Presentation group shape and its children into a YUC built on the HQC base. The
 * static NativeGroupFrame creates a QWC and runs the instance conversion. That conversion sets
 * Y.Id from the group's non-visual Name, reads the group transform, then walks the direct children
 * in document order. Shapes, nested groups, pictures, connectors and graphic frames each go to
 * their own converter, and each result is passed to Y.CF. Nested groups recurse through the same
 * static entry point with this group's transformInfo as their parent. While AB.IsLayoutLoading is
 * true, any child for which its QB check (or NativeGroupProperties for groups) returns true is
 * skipped.
 */
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Presentation;

namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class QWC : HQC
    {
        /// <summary>
        /// The group read by the instance conversion; set once in the constructor.
        /// </summary>
        private readonly DocumentFormat.OpenXml.Presentation.GroupShapeType groupShapeElement;

        /// <summary>
        /// Stays null when the group has no GroupShapeProperties or TransformGroup. In that case
        /// null is what every child receives as its parent transform.
        /// </summary>
        private DTC transformInfo;

        /// <summary>
        /// Private, so instances come only from the static NativeGroupFrame, which runs the
        /// conversion right after construction.
        /// </summary>
        private QWC(DocumentFormat.OpenXml.Presentation.GroupShapeType groupShape,
                    JYC pcs,
                    DTC parentTransformInfo) : base(pcs, parentTransformInfo)
        {
            groupShapeElement = groupShape;
        }

        /// <summary>
        /// True only when the non-visual group properties, their application properties and a
        /// PlaceholderShape all exist. A missing level at any point gives false.
        /// </summary>
        public static bool NativeGroupProperties(DocumentFormat.OpenXml.Presentation.GroupShapeType groupShape)
        {
            if (groupShape.NonVisualGroupShapeProperties != null)
            {
                if (groupShape.NonVisualGroupShapeProperties.ApplicationNonVisualDrawingProperties != null)
                {
                    return groupShape.NonVisualGroupShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape != null;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns the Y of a fresh QWC after the instance conversion has run on it. This is also
        /// the recursion point for nested groups.
        /// </summary>
        public static YUC NativeGroupFrame(DocumentFormat.OpenXml.Presentation.GroupShapeType groupShape, JYC pcs, DTC parentTransformInfo)
        {
            QWC ppcg = new QWC(groupShape, pcs, parentTransformInfo);

            ppcg.NativeGroupFrame();

            return ppcg.Y;
        }

        private void NativeGroupFrame()
        {
            string name;

            if (groupShapeElement.NonVisualGroupShapeProperties != null &&
                groupShapeElement.NonVisualGroupShapeProperties.NonVisualDrawingProperties != null)
            {
                name = groupShapeElement.NonVisualGroupShapeProperties.NonVisualDrawingProperties.Name;
                // A missing or empty name leaves Y.Id untouched.
                if (!string.IsNullOrEmpty(name))
                {
                    Y.Id = name;
                }
            }

            // Shape Properties

            ShapeGroupProperties(groupShapeElement.GroupShapeProperties);

            // Elements

            foreach (DocumentFormat.OpenXml.OpenXmlElement element in groupShapeElement.Elements())
            {
                // The group transform has already been read at this point, because every child
                // converter below is given transformInfo. Element types not matched by any branch
                // are ignored.
                if (element is DocumentFormat.OpenXml.Presentation.Shape)
                {
                    if (!AB.IsLayoutLoading || !WQC.QB((DocumentFormat.OpenXml.Presentation.Shape)element))
                    {
                        HQC pptn = WQC.JB((DocumentFormat.OpenXml.Presentation.Shape)element,
                                                                       AB, transformInfo);

                        // When the shape result has a non-null Z, Z is handed to Y.CF before the
                        // shape's Y; otherwise only Y is handed over.
                        if (pptn.Z != null)                        
                        {
                            Y.CF(pptn.Z);
                            Y.CF(pptn.Y);
                        }
                        else
                        {
                            Y.CF(pptn.Y);
                        }
                    }
                }

                else if (element is DocumentFormat.OpenXml.Presentation.GroupShape)
                {
                    // Nested groups use this class's own placeholder check and recurse, receiving
                    // this group's transformInfo as their parent.
                    if (!AB.IsLayoutLoading || 
                        !NativeGroupProperties((DocumentFormat.OpenXml.Presentation.GroupShape)element))
                    {
                        YUC pptnf = NativeGroupFrame(
                                                     element as DocumentFormat.OpenXml.Presentation.GroupShapeType,
                                                     AB,
                                                     transformInfo
                                                    );

                        Y.CF(pptnf);
                    }
                }

                else if (element is DocumentFormat.OpenXml.Presentation.Picture)
                {
                    if (!AB.IsLayoutLoading ||
                        !IQC.QB((DocumentFormat.OpenXml.Presentation.Picture)element))
                    {
                        YUC pptno = IQC.JB((DocumentFormat.OpenXml.Presentation.Picture)element,
                                                          AB, transformInfo);
                        Y.CF(pptno);
                    }
                }

                else if (element is DocumentFormat.OpenXml.Presentation.ConnectionShape)
                {
                    if (!AB.IsLayoutLoading ||
                        !CZC.QB((DocumentFormat.OpenXml.Presentation.ConnectionShape)element))
                    {

                        YUC pptnfc = CZC.JB((DocumentFormat.OpenXml.Presentation.ConnectionShape)element,
                                                           AB, transformInfo);

                        Y.CF(pptnfc);
                    }
                }

                else if (element is DocumentFormat.OpenXml.Presentation.GraphicFrame)
                {
                    if (!AB.IsLayoutLoading || 
                        !SUC.QB((DocumentFormat.OpenXml.Presentation.GraphicFrame)element))
                    {
                        YUC pptogf =
                            SUC.JB(
                                                  element as DocumentFormat.OpenXml.Presentation.GraphicFrame, AB,
                                                  transformInfo);
                        Y.CF(pptogf);
                    }
                }
            }
        }

        /// <summary>
        /// Null properties or a missing TransformGroup leave both transformInfo and Y.BoundingBox
        /// unchanged. Otherwise the transform is built once and passed to GB. Its bounding box is
        /// then copied field by field: Height to I, Width to H, X to F and Y to G.
        /// </summary>
        private void ShapeGroupProperties(DocumentFormat.OpenXml.Presentation.GroupShapeProperties groupShapeProperties)
        {
            if (groupShapeProperties == null)
            {
                return;
            }
            DocumentFormat.OpenXml.Drawing.TransformGroup transformGroup = groupShapeProperties.TransformGroup;

            //Set transform values
            if (transformGroup != null)
            {
                transformInfo = DTC.NativeTransformInfo(transformGroup);

                GB(transformInfo);

                Y.BoundingBox.I = transformInfo.BoundingBox.Height;
                Y.BoundingBox.H = transformInfo.BoundingBox.Width;
                Y.BoundingBox.F = transformInfo.BoundingBox.X;
                Y.BoundingBox.G = transformInfo.BoundingBox.Y;
            }
        }
    }
}
