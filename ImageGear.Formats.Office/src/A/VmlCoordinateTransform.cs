/*
 * Maps points and sizes from a VML element's local coordinate space out through the coordinate
 * spaces of its ancestors. On construction it walks from the element up through its parents and
 * records an origin, size and coordinate rectangle for each level that defines one. A definition
 * missing on the element can be taken from its shape type. The instance Transform methods then
 * apply the recorded steps in order, innermost first.
 */
namespace A {
	using System;
	using System.Collections.Generic;
	using System.Windows;
	using DocumentFormat.OpenXml;
	using DocumentFormat.OpenXml.Vml;

	using CoordSystem = System.Windows.Rect;
	using Global = System.Windows.Size;
	using Origin = System.Windows.Point;
	using SCoordSystem = System.Nullable<System.Windows.Rect>;
	using SGlobal = System.Nullable<System.Windows.Size>;
	using SOrigin = System.Nullable<System.Windows.Point>;

	internal class VmlCoordinateTransform {

		#region data members

        /// <summary>
        /// The recorded steps, in walk order, stored as origin, size and coordinate rectangle. The
        /// first entry belongs to the element itself or its nearest ancestor that has a definition.
        /// </summary>
        private List<MVC.LVC<SOrigin, SGlobal, SCoordSystem>> transforms;
        private CQC shapeTypes;

		#endregion

		#region construction

        public VmlCoordinateTransform(CQC shapeTypes, OpenXmlElement element) {
			this.shapeTypes = shapeTypes;
            this.transforms = new List<MVC.LVC<SOrigin, SGlobal, SCoordSystem>>();
			// The chain is collected once here, so later changes to the element tree are not
			// reflected in this instance.
			CollectTransforms(element);
		}

		#endregion
		#region properties

        /// <summary>
        /// Converts a point from local units to the parent's space: subtract the origin, scale by
        /// coordinate extent over local size, then add the coordinate offset.
        /// </summary>
        public static Origin Transform(Origin point, SOrigin origin, SGlobal size, SCoordSystem coordinates) {
            Origin result = new Origin(point.X, point.Y);

            // If any of the three parts is missing, the point is returned unchanged, so that step
            // has no effect.
            if (!origin.HasValue || !size.HasValue || !coordinates.HasValue) {
                return result;
            }

            result.X = point.X - ((Origin)origin).X;
            result.Y = point.Y - ((Origin)origin).Y;

            // For example, with origin (0, 0), size 1000 by 1000 and coordinates (10, 20, 200,
            // 100), the point (500, 250) becomes (110, 45).
            result.X = result.X * (((CoordSystem)coordinates).Width / ((Global)size).Width);
            result.Y = result.Y * (((CoordSystem)coordinates).Height / ((Global)size).Height);

            result.X = result.X + ((CoordSystem)coordinates).Left;
            result.Y = result.Y + ((CoordSystem)coordinates).Top;

            return result;
        }

        /// <summary>
        /// Sizes are only scaled and not offset. Unlike the point overload, size and coordinates
        /// must both have values, because casting a null Nullable throws.
        /// </summary>
        public static Global Transform(Global value, SGlobal size, SCoordSystem coordinates) {
            Global result = new Global(value.Width, value.Height);

            CoordSystem system = (CoordSystem)coordinates;

            result.Width = system.Width * result.Width / ((Global)size).Width;
            result.Height = ((CoordSystem)coordinates).Height * result.Height / ((Global)size).Height;

            return result;
        }

		public Origin Transform(Origin point) {
			Origin result = point;
            // Each step feeds the next, so the result is carried from the innermost space out to
            // the outermost recorded one.
            foreach (MVC.LVC<SOrigin, SGlobal, SCoordSystem> transform in this.transforms) {
				result = Transform(result, transform.First, transform.Second, transform.Third);
			}

			return result;
		}

		public Global Transform(Global value) {
			Global result = value;
            foreach (MVC.LVC<SOrigin, SGlobal, SCoordSystem> transform in this.transforms) {
				result = Transform(result, transform.Second, transform.Third);
			}

			return result;
		}
		#endregion

		#region methods

        private static CoordSystem? GetCoordinateSystem(OpenXmlElement element) {

            // The attribute is parsed as a style string to obtain the left, top, width and height.
            OpenXmlSimpleType value = FRC.A(element, JZC.B(6586));
            if (value != null) {
                if (!string.IsNullOrEmpty((string)value)) {
                    NQC style = new NQC((string)value);

                    double left = style.Left;
                    double top = style.Top;

                    double width = style.Width;
                    double height = style.Height;

                    // A rectangle is rejected only when both width and height are zero or less. A
                    // rectangle with one positive dimension is kept.
                    if (width <= 0 && height <= 0) {
                        return null;
                    }

                    return new CoordSystem(left, top, width, height);
                }
            }

			return null;
		}

        private static SOrigin GetOrigin(OpenXmlElement element) {
			OpenXmlSimpleType value = FRC.A(element, JZC.B(6597));
			if (value != null) {
				if (!string.IsNullOrEmpty((string)value)) {
					// The raw attribute value is placed into an empty style under the
					// coordinate-origin key, so that NQC does the parsing and supplies the point.
					NQC style = new NQC(null);
					style.Properties.Add(JZC.B(4124), (string)value);

					return style.CoordOrigin;
				}
			}

			return null;
		}

        private static SGlobal GetSize(OpenXmlElement element) {
			OpenXmlSimpleType value = FRC.A(element, JZC.B(6630));
			if (value != null) {
				if (!string.IsNullOrEmpty((string)value)) {
					NQC style = new NQC(null);
					style.Properties.Add(JZC.B(4023), (string)value);

					return style.CoordSize;
				}
			}

			return null;
		}

		/// <summary>
		/// An element whose style carries an explicit width unit marks the outermost level that the
		/// walk records.
		/// </summary>
		private static bool EndsCoordinateChain(string value) {
			NQC style = new NQC(value);

			return style.HasWidthUnit;
		}

		private void CollectTransforms(OpenXmlElement element) {
			OpenXmlElement current = element;

            SOrigin origin = null;
            SGlobal size = null;
            SCoordSystem coordinates = null;

			// The walk goes upward one parent at a time. A level is recorded only when it has an
			// origin or a size, so elements without a definition are skipped.
			do {
                var transform = GetTransform(current);

                origin = transform.First;
                size = transform.Second;
                coordinates = transform.Third;

				if (size != null || origin != null) {
					if (coordinates != null) {
						// When the level also has a coordinate rectangle and its style ends the
						// chain, the level is recorded and the walk stops there instead of
						// continuing to the root.
						if (EndsCoordinateChain((string)FRC.A(current, JZC.B(6586)))) {
							this.transforms.Add(transform);

							break;
						}
					}

					this.transforms.Add(transform);
				}

				current = current.Parent;
			} while (current != null);
        }

        private MVC.LVC<SOrigin, SGlobal, SCoordSystem> GetTransform(OpenXmlElement element) {
            Shapetype shapeType = null;
            SCoordSystem coordinates = GetCoordinateSystem(element);
            SOrigin origin = GetOrigin(element);
            SGlobal size = GetSize(element);

            // The shape type is consulted for origin and size only when the element defines
            // neither. An element that defines one of them never inherits the other from its shape
            // type.
            if (origin == null && size == null) {
                shapeType = this.shapeTypes.C(element);
                if (shapeType != null) {
                    origin = GetOrigin(shapeType);
                    size = GetSize(shapeType);
                }
            }

            // When only one of the two is known, the other gets a default: origin (0, 0) or a size
            // of 1000 by 1000. A lone origin of (100, 100) therefore becomes a 1000 by 1000 space
            // offset by 100.
            if ((origin != null || size != null)) {
                if (origin == null) {
                    origin = new Origin(0, 0);
                }

                if (size == null) {
                    size = new Global(1000, 1000);
                }
            }

            // The coordinate rectangle falls back to the shape type separately. The shape type is
            // looked up here if the earlier step did not already do so.
            if (coordinates == null) {
                if (shapeType == null) {
                    shapeType = this.shapeTypes.C(element);
                }

                if (shapeType != null) {
                    coordinates = GetCoordinateSystem(shapeType);
                }
            }

            MVC.LVC<SOrigin, SGlobal, SCoordSystem> result = new MVC.LVC<SOrigin, SGlobal, SCoordSystem>();

            result.First = origin;
            result.Second = size;
            result.Third = coordinates;

            return result;
		}
	    #endregion
	}
}
