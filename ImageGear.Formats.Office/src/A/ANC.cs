namespace A
{
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Packaging;
    using DocumentFormat.OpenXml.Presentation;
    using System;
    using System.Collections.Generic;

    internal class ANC
    {
        /// <summary>
        /// Keyed by the placeholder idx attribute. When several shapes share an idx, the first one
        /// in tree order is kept.
        /// </summary>
        private readonly Dictionary<uint, Shape> m_ShapesByIndex = new Dictionary<uint, Shape>();
        /// <summary>
        /// Keyed by placeholder type, and the first shape of each type wins. With two body
        /// placeholders, for example, only the earlier one can be found by type.
        /// </summary>
        private readonly Dictionary<PlaceholderValues, Shape> m_ShapesByType = new Dictionary<PlaceholderValues, Shape>();
        private readonly CommonSlideData m_SlideData;
        private readonly OpenXmlPart m_Part;
        /// <summary>
        /// Stays null when the slide data has no background element, because Load assigns it only
        /// for a non-null value.
        /// </summary>
        private Background m_Background;
        private bool m_ShowMasterShapes;

        private ANC(bool showShapes, CommonSlideData slideData, OpenXmlPart part)
        {
            this.ShowMasterShapes = showShapes;
            this.m_SlideData = slideData;
            this.m_Part = part;
        }

        /// <summary>
        /// The constructor is private, so this is the only way to create the object, and it ensures
        /// both tables are filled before any J call.
        /// </summary>
        public static ANC I(bool showShapes, CommonSlideData slideData, OpenXmlPart part)
        {
            ANC anc = new ANC(showShapes, slideData, part);
            anc.Load();
            return anc;
        }

        public Background Background
        {
            get
            {
                return this.m_Background;
            }
            private set
            {
                this.m_Background = value;
            }
        }

        public OpenXmlPart G
        {
            get
            {
                return this.m_Part;
            }
        }

        public ShapeTree H
        {
            get
            {
                return this.m_SlideData.ShapeTree;
            }
        }

        public bool ShowMasterShapes
        {
            get
            {
                return this.m_ShowMasterShapes;
            }
            private set
            {
                this.m_ShowMasterShapes = value;
            }
        }

        /// <summary>
        /// Returns null instead of throwing when no placeholder has this idx. For example, a tree
        /// with idx 1 and 2 gives null for J(3u).
        /// </summary>
        public Shape J(uint index)
        {
            Shape shape;
            if (!this.m_ShapesByIndex.TryGetValue(index, out shape))
            {
                return null;
            }
            return shape;
        }

        public Shape J(PlaceholderValues type)
        {
            Shape shape;
            if (!this.m_ShapesByType.TryGetValue(type, out shape))
            {
                return null;
            }
            return shape;
        }

        /// <summary>
        /// Looks the id up among the relationships of the part passed to I.
        /// </summary>
        public OpenXmlPart K(string id)
        {
            return this.m_Part.GetPartById(id);
        }

        private void Load()
        {
            Background background = this.m_SlideData.Background;
            if (background != null)
            {
                this.Background = background;
            }
            if (this.m_SlideData.ShapeTree != null)
            {
                this.IndexPlaceholders(this.m_SlideData.ShapeTree);
            }
        }

        /// <summary>
        /// Walks only the direct children of the shape tree, so placeholders inside group shapes
        /// are not indexed. A shape that has both an idx and a type goes into both tables.
        /// </summary>
        private void IndexPlaceholders(ShapeTree shapeTree)
        {
            foreach (OpenXmlElement element in shapeTree.Elements())
            {
                Shape shape = element as Shape;
                if ((shape != null) && (shape.NonVisualShapeProperties != null))
                {
                    PlaceholderShape placeholderShape = shape.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape;
                    // The ContainsKey check keeps the first shape and stops Dictionary.Add from
                    // throwing on a repeated idx.
                    if ((placeholderShape != null) && (placeholderShape.Index != null) && !this.m_ShapesByIndex.ContainsKey(placeholderShape.Index.Value))
                    {
                        this.m_ShapesByIndex.Add(placeholderShape.Index.Value, shape);
                    }
                    if ((placeholderShape != null) && (placeholderShape.Type != null))
                    {
                        if (!this.m_ShapesByType.ContainsKey(placeholderShape.Type))
                        {
                            this.m_ShapesByType.Add(placeholderShape.Type, shape);
                        }
                    }
                }
            }
        }
    }
}
