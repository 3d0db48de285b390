using System;

namespace ImageGear.Core
{
    ///<summary>
    ///Definition of image orientation.
    ///</summary>
    public struct ImGearOrientation : IImGearOrientation
    {
        /// <summary>
        /// These are the eight signed permutation matrices, one per ImGearOrientationModes value.
        /// Their products stay within the set, which FromMatrix relies on.
        /// </summary>
        private static IGMatrix2x2 s_matrix_r0 = new IGMatrix2x2(1, 0, 0, 1);
        private static IGMatrix2x2 s_matrix_r90 = new IGMatrix2x2(0, -1, 1, 0);
        private static IGMatrix2x2 s_matrix_r180 = new IGMatrix2x2(-1, 0, 0, -1);
        private static IGMatrix2x2 s_matrix_r270 = new IGMatrix2x2(0, 1, -1, 0);
        private static IGMatrix2x2 s_matrix_fh = new IGMatrix2x2(1, 0, 0, -1);
        private static IGMatrix2x2 s_matrix_fv = new IGMatrix2x2(-1, 0, 0, 1);
        private static IGMatrix2x2 s_matrix_r90_fv = new IGMatrix2x2(0, 1, 1, 0);
        private static IGMatrix2x2 s_matrix_r270_fv = new IGMatrix2x2(0, -1, -1, 0);

        ImGearOrientationModes m_Value;

        ///<summary>
        ///Returns or sets the image orientation mode.
        ///</summary>
        public ImGearOrientationModes Value
        {
            get
            {
                return m_Value;
            }

            set
            {
                this.m_Value = value;
            }
        }

        /// <summary>
        /// Determines if the orientation is transposed - has TOP_LEFT and BOTOM RIGHT as diagonal.
        /// </summary>
        bool Transposed
        {
            get
            {
                // These four values map to matrices with zero diagonals. For them, a quarter turn
                // has to be applied with the opposite sign to give the visual turn.
                return (m_Value == ImGearOrientationModes.LEFT_TOP
                    || m_Value == ImGearOrientationModes.TOP_RIGHT
                    || m_Value == ImGearOrientationModes.RIGHT_BOTTOM
                    || m_Value == ImGearOrientationModes.BOTTOM_LEFT);
            }
        }

        /// <summary>
        /// Determines if the orientation is rotated and not just flipped.
        /// </summary>
        bool Rotated
        {
            get
            {
                // These are the modes whose matrix swaps axes. For them a horizontal flip acts on
                // the other axis, so Flip swaps the two flip matrices.
                return (m_Value == ImGearOrientationModes.LEFT_TOP
                    || m_Value == ImGearOrientationModes.RIGHT_TOP
                    || m_Value == ImGearOrientationModes.RIGHT_BOTTOM
                    || m_Value == ImGearOrientationModes.LEFT_BOTTOM);
            }
        }

        ///<summary>
        ///Initializes a new instance of the ImGearOrientation structure with the specified orientation.
        ///</summary>
        ///<param name="newValue">
        ///An initial value for orientation instance.
        ///</param> 
        public ImGearOrientation(ImGearOrientationModes newValue)
        {
            m_Value = newValue;
        }

        ///<summary>
        ///Rotates orientation instance by specified rotation value.
        ///</summary>
        ///<param name="rotationValue">
        ///A rotation value.
        ///</param> 
        ///<remarks>
        ///Rotates orientation instance by specified ImGearRotationValues parameter. ImGearRotationValues specifies unit,
        ///which determines the figure transforming regardless of the physical dimensions of the image:
        ///90 degree means RIGHT_TOP or LEFT_BOTTOM orientation depending on current orientation value.
        ///180 degree means BOTTOM_RIGHT orientation.
        ///270 degree means LEFT_BOTTOM or RIGHT_TOP orientation depending on current orientation value.
        ///see ImGearRotationValues for general information about relative rotation value.
        ///</remarks>
        public void Rotate(ImGearRotationValues rotationValue)
        {
            switch (rotationValue)
            {
                case ImGearRotationValues.VALUE_90:

                    // Example: TOP_LEFT rotated by 90 is r0 * r90 = r90, which gives RIGHT_TOP. A
                    // transposed current value uses LEFT_BOTTOM instead.
                    if (Transposed)
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.LEFT_BOTTOM));
                    else
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.RIGHT_TOP));
                    break;

                case ImGearRotationValues.VALUE_180:
                    // Example: RIGHT_TOP combined with BOTTOM_RIGHT is r90 * r180 = r270, which
                    // gives LEFT_BOTTOM.
                    this = ImGearOrientation.Combine(this, new ImGearOrientation(
                        ImGearOrientationModes.BOTTOM_RIGHT));
                    break;

                case ImGearRotationValues.VALUE_270:

                    if (Transposed)
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.RIGHT_TOP));
                    else
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.LEFT_BOTTOM));
                    break;

                // VALUE_0 and any unlisted value leave the orientation unchanged.
                default:/*VALUE_0*/ break;

            }
        }

        ///<summary>
        ///Flips the specified orientation on given axis.
        ///</summary>
        ///<param name="flipMode">
        ///A flip mode.
        ///</param> 
        ///<remarks>
        ///Flipping is opposite to mirroring: see ImGearFlipModes for general
        ///information about flipping.
        ///Important: when flipping orientation for a rotated figure, apply rotation
        ///to the image and then apply flipping to the rotated orientation.
        ///Flipping horizontal axe means FLIP_HORIZONTAL orientation for non-rotated figure
        ///and FLIP_VERTICAL one for rotated figure.
        ///Flipping vertical axe means FLIP_VERTICAL orientation for non-rotated figure
        ///and FLIP_HORIZONTAL one for rotated figure. 
        ///</remarks>
        public void Flip(ImGearFlipModes flipMode)
        {
            switch (flipMode)
            {
                case ImGearFlipModes.HORIZONTAL:
                    // For rotated modes, the horizontal flip is applied as the vertical-flip
                    // matrix, and the other way round.
                    if (Rotated)
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.BOTTOM_LEFT));
                    else
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.TOP_RIGHT));
                    break;

                case ImGearFlipModes.VERTICAL:
                    if (Rotated)
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.TOP_RIGHT));
                    else
                        this = ImGearOrientation.Combine(this, new ImGearOrientation(
                            ImGearOrientationModes.BOTTOM_LEFT));
                    break;
            }
        }

		/// <summary>
		/// Sets the default orientation.
		/// </summary>
        public void SetToDefault()
        {
            Value = ImGearOrientationModes.TOP_LEFT;
        }

        /// <summary>
        /// The current orientation must be the first argument. Reversing the order changes the
        /// result for non-commuting pairs.
        /// </summary>
        public static ImGearOrientation Combine(IImGearOrientation orientation1, IImGearOrientation orientation2)
        {
            IGMatrix2x2 matrix1 = ToMatrix(orientation1.Value);
            IGMatrix2x2 matrix2 = ToMatrix(orientation2.Value);
            IGMatrix2x2 matrix3 = IGMatrix2x2.Multiply(matrix1, matrix2);
            // FromMatrix can only fail if ToMatrix accepted the inputs and the product falls
            // outside the eight matrices, which closure rules out.
            return new ImGearOrientation { Value = FromMatrix(matrix3) };
        }

        #region confront

        internal static ImGearOrientation CombineModes(ImGearOrientationModes oldValue, ImGearOrientationModes newValue)
        {
            IGMatrix2x2 matrix1 = ToMatrix(oldValue);
            IGMatrix2x2 matrix2 = ToMatrix(newValue);
            IGMatrix2x2 resultMatrix = IGMatrix2x2.Multiply(matrix1, matrix2);
            return new ImGearOrientation { Value = FromMatrix(resultMatrix) };
        }

        /// <summary>
        /// A flip without rotation maps to VALUE_0. A transposed mode reports only its quarter-turn
        /// component.
        /// </summary>
        internal static ImGearRotationValues ToRotation(ImGearOrientationModes orientation)
        {
            // Values outside the switch fall back to VALUE_0.
            ImGearRotationValues rotationValue = ImGearRotationValues.VALUE_0;
            switch (orientation)
            {
                case ImGearOrientationModes.TOP_LEFT: rotationValue = ImGearRotationValues.VALUE_0; break;
                case ImGearOrientationModes.RIGHT_TOP: rotationValue = ImGearRotationValues.VALUE_90; break;
                case ImGearOrientationModes.BOTTOM_RIGHT: rotationValue = ImGearRotationValues.VALUE_180; break;
                case ImGearOrientationModes.LEFT_BOTTOM: rotationValue = ImGearRotationValues.VALUE_270; break;
                case ImGearOrientationModes.LEFT_TOP: rotationValue = ImGearRotationValues.VALUE_270; break;
                case ImGearOrientationModes.RIGHT_BOTTOM: rotationValue = ImGearRotationValues.VALUE_90; break;
                case ImGearOrientationModes.TOP_RIGHT: rotationValue = ImGearRotationValues.VALUE_0; break;
                case ImGearOrientationModes.BOTTOM_LEFT: rotationValue = ImGearRotationValues.VALUE_0; break;
            }
            return rotationValue;
        }

        static private IGMatrix2x2 ToMatrix(ImGearOrientationModes orientation)
        {
            switch (orientation)
            {
				case ImGearOrientationModes.TOP_LEFT:
                    return s_matrix_r0;
				case ImGearOrientationModes.RIGHT_TOP:
                    return s_matrix_r90;
				case ImGearOrientationModes.BOTTOM_RIGHT:
                    return s_matrix_r180;
				case ImGearOrientationModes.LEFT_BOTTOM:
                    return s_matrix_r270;
				case ImGearOrientationModes.TOP_RIGHT:
                    return s_matrix_fh;
				case ImGearOrientationModes.BOTTOM_LEFT:
                    return s_matrix_fv;
				case ImGearOrientationModes.RIGHT_BOTTOM:
                    return s_matrix_r90_fv;
				case ImGearOrientationModes.LEFT_TOP:
                    return s_matrix_r270_fv;
            }

            // The return after this call exists so that every path yields a matrix.
            ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE,
                "Can't confront rotation matrix to ImGearOrientationModes value.", (int)orientation);
            return s_matrix_r0;
        }

        static private ImGearOrientationModes FromMatrix(IGMatrix2x2 matrix)
        {
            // ValueType.Equals compares all four fields by value.
            if (matrix.Equals(s_matrix_r0))
                return ImGearOrientationModes.TOP_LEFT;
            if (matrix.Equals(s_matrix_r90))
                return ImGearOrientationModes.RIGHT_TOP;
            if (matrix.Equals(s_matrix_r180))
                return ImGearOrientationModes.BOTTOM_RIGHT;
            if (matrix.Equals(s_matrix_r270))
                return ImGearOrientationModes.LEFT_BOTTOM;
            if (matrix.Equals(s_matrix_fh))
                return ImGearOrientationModes.TOP_RIGHT;
            if (matrix.Equals(s_matrix_fv))
                return ImGearOrientationModes.BOTTOM_LEFT;
            if (matrix.Equals(s_matrix_r90_fv))
                return ImGearOrientationModes.RIGHT_BOTTOM;
            if (matrix.Equals(s_matrix_r270_fv))
                return ImGearOrientationModes.LEFT_TOP;

            ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE,
                "Can't confront rotation matrix to ImGearOrientationModes value.");
            return ImGearOrientationModes.TOP_LEFT;
        }

        #endregion // confront
    }
}
