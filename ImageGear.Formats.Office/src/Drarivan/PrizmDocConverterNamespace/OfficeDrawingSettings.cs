/*
 * Holds the position, size, rotation and flip values read from an OpenXML shape transform and
 * turns them into a WPF transform group. The two factories start from a zero rectangle with no
 * rotation or flips, then copy in whichever transform parts are present; any absent part keeps its
 * earlier value. CreateGroup then builds a flip followed by a rotation, both about the centre of
 * the stored rectangle.
 */
using System;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using System.Windows.Media;

namespace Drarivan.PrizmDocConverterNamespace
{
    internal class OfficeDrawingSettings
    {
        /// <summary>
        /// The setters assign Left, Top, Width and Height on this one instance directly; the
        /// private setter is only called by the constructor.
        /// </summary>
        private PrsRect _boundingBox;
        double _rotationAngle;
        bool _flipHorizontal;
        bool _flipVertical;

        /// <summary>
        /// The constructor is protected, so instances come from the two factories or from
        /// subclasses.
        /// </summary>
        protected OfficeDrawingSettings()
        {
            this.BoundingBox = new PrsRect(0.0, 0.0, 0.0, 0.0);
        }

        public PrsRect BoundingBox
        {
            get
            {
                return this._boundingBox;
            }
            private set
            {
                this._boundingBox = value;
            }
        }

        public double RotationAngle
        {
            get { return this._rotationAngle; }
            protected set { this._rotationAngle = value; }
        }

        public bool FlipHorizontal
        {
            get { return this._flipHorizontal; }
            protected set { this._flipHorizontal = value; }
        }

        public bool FlipVertical
        {
            get { return this._flipVertical; }
            protected set { this._flipVertical = value; }
        }

        public static OfficeDrawingSettings FromTransform2D(Transform2D transform)
        {
            OfficeDrawingSettings settings = new OfficeDrawingSettings();
            settings.SetTransform2D(transform);
            return settings;
        }

        public static OfficeDrawingSettings FromTransform(DocumentFormat.OpenXml.Presentation.Transform transform)
        {
            OfficeDrawingSettings settings = new OfficeDrawingSettings();
            settings.SetTransform(transform);
            return settings;
        }

        /// <summary>
        /// Each attribute is applied only when present, so a transform carrying only an offset
        /// keeps the previous size, rotation and flips, and a null transform changes nothing.
        /// Offsets and extents are cast to long and passed through OfficeConstants.Convert; the
        /// rotation goes through ConvertAngle.
        /// </summary>
        public void SetTransform2D(Transform2D transform)
        {
            if (transform == null) return;

            if (transform.Offset != null)
            {
                if (transform.Offset.X != null)
                {
                    this.BoundingBox.Left = OfficeConstants.Convert((long)transform.Offset.X);
                }
                if (transform.Offset.Y != null)
                {
                    this.BoundingBox.Top = OfficeConstants.Convert((long)transform.Offset.Y);
                }
            }
            if (transform.Extents != null)
            {
                if (transform.Extents.Cx != null)
                {
                    this.BoundingBox.Width = OfficeConstants.Convert((long)transform.Extents.Cx);
                }
                if (transform.Extents.Cy != null)
                {
                    this.BoundingBox.Height = OfficeConstants.Convert((long)transform.Extents.Cy);
                }
            }
            if (transform.Rotation != null)
            {
                this.RotationAngle = OfficeConstants.ConvertAngle(transform.Rotation.Value);
            }
            if (transform.HorizontalFlip != null)
            {
                this.FlipHorizontal = transform.HorizontalFlip.Value;
            }
            if (transform.VerticalFlip != null)
            {
                this.FlipVertical = transform.VerticalFlip.Value;
            }
        }

        /// <summary>
        /// Performs the same steps as SetTransform2D, but for the presentation transform type.
        /// </summary>
        public void SetTransform(DocumentFormat.OpenXml.Presentation.Transform transform)
        {
            if (transform == null) return;

            if (transform.Offset != null)
            {
                if (transform.Offset.X != null)
                {
                    this.BoundingBox.Left = OfficeConstants.Convert((long)transform.Offset.X);
                }
                if (transform.Offset.Y != null)
                {
                    this.BoundingBox.Top = OfficeConstants.Convert((long)transform.Offset.Y);
                }
            }
            if (transform.Extents != null)
            {
                if (transform.Extents.Cx != null)
                {
                    this.BoundingBox.Width = OfficeConstants.Convert((long)transform.Extents.Cx);
                }
                if (transform.Extents.Cy != null)
                {
                    this.BoundingBox.Height = OfficeConstants.Convert((long)transform.Extents.Cy);
                }
            }
            if (transform.Rotation != null)
            {
                this.RotationAngle = OfficeConstants.ConvertAngle(transform.Rotation.Value);
            }
            if (transform.HorizontalFlip != null)
            {
                this.FlipHorizontal = transform.HorizontalFlip.Value;
            }
            if (transform.VerticalFlip != null)
            {
                this.FlipVertical = transform.VerticalFlip.Value;
            }
        }

        /// <summary>
        /// Builds the transforms about the rectangle's centre; for example, Left 10, Top 20, Width
        /// 100 and Height 50 give a centre of (60, 45).
        /// </summary>
        public System.Windows.Media.TransformGroup CreateGroup()
        {
            System.Windows.Media.TransformGroup group = new System.Windows.Media.TransformGroup();
            System.Windows.Point topLeft = new System.Windows.Point(this.BoundingBox.Left, this.BoundingBox.Top);
            System.Windows.Point bottomRight = new System.Windows.Point(topLeft.X + BoundingBox.Width, topLeft.Y + BoundingBox.Height);
            System.Windows.Point cc = new System.Windows.Point((topLeft.X + bottomRight.X) / 2.0, (topLeft.Y + bottomRight.Y) / 2.0);

            // The flip is added before the rotation, and a TransformGroup applies its children in
            // order. Flipping both ways becomes a single scale of -1 on each axis.
            if (this.FlipHorizontal)
            {
                if (this.FlipVertical)
                {
                    group.Children.Add(new ScaleTransform(-1.0, -1.0, cc.X, cc.Y));
                }
                else
                {
                    group.Children.Add(new ScaleTransform(-1.0, 1.0, cc.X, cc.Y));
                }
            }
            else if (this.FlipVertical)
            {
                group.Children.Add(new ScaleTransform(1.0, -1.0, cc.X, cc.Y));
            }

            // Angles within 0.1 of zero are skipped, so an unrotated shape gets only its flip, and
            // a shape with neither flip nor rotation returns an empty group.
            if (Math.Abs(this.RotationAngle) > 0.1)
            {
                group.Children.Add(new RotateTransform(this.RotationAngle, cc.X, cc.Y));
            }

            return group;
        }
    }
}
