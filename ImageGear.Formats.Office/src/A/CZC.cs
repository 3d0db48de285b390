// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// connector (p:cxnSp) frame that a group (QWC) asks whether a connector is a placeholder (QB) and has built
// (JB), as it does the shape (WQC), picture (IQC) and table (SUC) frames beside it. It is made like the
// shape frame WQC: a placeholder is a connector whose non-visual properties carry a placeholder element;
// the frame takes the connector's name and then the base frame reads its non-visual properties and the
// connector itself (HQC.EB and HQC.JB for a connection shape); like IQC it hands back the built frame (Y).
namespace A
{
    using System;
    using Presentation = DocumentFormat.OpenXml.Presentation;

    internal class CZC : HQC
    {
        private Presentation.ConnectionShape shape;

        private CZC(Presentation.ConnectionShape shape, JYC scope, DTC context)
            : base(scope, context)
        {
            this.shape = shape;
        }

        public static bool QB(Presentation.ConnectionShape shape)
        {
            if (shape.NonVisualConnectionShapeProperties != null)
            {
                if (shape.NonVisualConnectionShapeProperties.ApplicationNonVisualDrawingProperties != null)
                {
                    return (shape.NonVisualConnectionShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape != null);
                }
            }
            return false;
        }

        public static YUC JB(Presentation.ConnectionShape shape, JYC scope, DTC context)
        {
            CZC result = new CZC(shape, scope, context);
            result.Load();
            return result.Y;
        }

        private void Load()
        {
            if (shape.NonVisualConnectionShapeProperties != null)
            {
                if (shape.NonVisualConnectionShapeProperties.NonVisualDrawingProperties != null)
                {
                    String name = (string)shape.NonVisualConnectionShapeProperties.NonVisualDrawingProperties.Name;
                    if (!String.IsNullOrEmpty(name))
                    {
                        Y.Id = name;
                    }
                }
            }
            EB(shape.NonVisualConnectionShapeProperties);
            this.JB(shape, false);
        }
    }
}
