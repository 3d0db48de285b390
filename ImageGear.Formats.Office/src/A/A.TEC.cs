/*
 * WQC wraps a presentation shape as an HQC. The static JB is the only way to create one: it
 * constructs the WQC and then runs Load. Load copies the shape's non-visual name into Y.Id when
 * that name is non-empty. It then passes the non-visual properties to EB and the shape to the
 * instance JB overload. QB reports whether a shape is a placeholder.
 */
using System;
using DocumentFormat.OpenXml.Drawing;
using Presentation = DocumentFormat.OpenXml.Presentation;

namespace A
{
    #region Presentation Shape Object.

    /// <summary>
    /// Represents a presentation shape element.
    /// </summary>
    internal class WQC : HQC
    {
        #region Private Fields.

        private Presentation.Shape shape;

        #endregion

        #region Constructor.

        private WQC(Presentation.Shape shape, JYC scope, DTC context)
            : base(scope, context)
        {
            this.shape = shape;
        }

        #endregion

        #region Predicates.

        /// <summary>
        /// A missing level of the non-visual properties yields false. The result is true only when
        /// a PlaceholderShape element is present.
        /// </summary>
        public static bool QB(Presentation.Shape shape)
        {
            if (shape.NonVisualShapeProperties != null)
            {
                if (shape.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties != null)
                {
                    return (shape.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape != null);
                }
            }
            return false;
        }

        #endregion

        #region Static Creator.

        public static HQC JB(Presentation.Shape shape, JYC scope, DTC context)
        {
            WQC result = new WQC(shape, scope, context);
            result.Load();
            return result;
        }

        #endregion

        #region Private Method.

        /// <summary>
        /// An empty or missing name leaves Y.Id as it was. EB is called even when
        /// NonVisualShapeProperties is null.
        /// </summary>
        private void Load()
        {
            if (shape.NonVisualShapeProperties != null)
            {
                if (shape.NonVisualShapeProperties.NonVisualDrawingProperties != null)
                {
                    String name = (string)shape.NonVisualShapeProperties.NonVisualDrawingProperties.Name;
                    if (!String.IsNullOrEmpty(name))
                    {
                        Y.Id = name;
                    }
                }

            }
            EB(shape.NonVisualShapeProperties);
            this.JB(shape, false);
        }
        #endregion
    }

    #endregion
}
