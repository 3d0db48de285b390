namespace A
{
    using System;
    using System.Windows;

    /// <summary>
    /// Represents a change to a property that is applied when the style that includes this setter is applied.
    /// </summary>
    internal class TVC : Setter, ICloneable
    {
        #region Fields

        private bool isToggleProperty;

        /// <summary>
        /// Indicates the type this setter is being applied to. For cases where this setter is defined in a style as part of an Inlines or Blocks collection, this indicates the type in the collection that this setter applies to, rather than the type of TextElement or Block Hence, defaults to the type of the underlying property the setter is holding.
        /// </summary>
        private Type targetType;

        private bool isOff;

        private bool isDirectFormatting;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TVC"/> class.
        /// using specified parameters.
        /// </summary>
        /// <param name="dependencyProperty">The property that has specified new value.</param>
        /// <param name="value">The value for the specified property.</param>
        /// <param name="targetType">The type this setter is being applied to.</param>
        /// <param name="isToggleProperty">Indicating whether it is a toggling property or not.</param>
        /// <param name="isOff">Indicating whether the toggling property should be turned off or not.</param>
        /// <param name="isDirectFormatting">Indicating whether the setter is used for applying direct formatting or not.</param>
        private TVC(bool isToggleProperty, DependencyProperty dependencyProperty, object value, Type targetType, bool isOff, bool isDirectFormatting)
            : base(dependencyProperty, value)
        {
            this.IsToggleProperty = isToggleProperty;
            if (targetType == null)
            {
                // A null target falls back to the property's owner type, so ToString and type
                // matching always have a type.
                targetType = dependencyProperty.OwnerType;
            }

            this.TargetType = targetType;
            this.IsOff = isOff;
            this.IsDirectFormatting = isDirectFormatting;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets a value indicating whether the property is a toggle property.
        /// </summary>
        /// <value>
        /// A value indicating whether the property is a toggle property.
        /// </value>
        public bool IsToggleProperty
        {
            get
            {
                return this.isToggleProperty;
            }

            private set
            {
                this.isToggleProperty = value;
            }
        }

        /// <summary>
        /// Gets or sets the type this setter is being applied to.
        /// </summary>
        /// <value>
        /// An instance of <see cref="Type"/> class representing
        /// the type that the current setter is being applied to.
        /// </value>
        public Type TargetType
        {
            get
            {
                return this.targetType;
            }

            private set
            {
                this.targetType = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the toggle property should be turned OFF or not.
        /// </summary>
        /// <value>
        /// A value indicating whether the toggle property should be turned OFF or not.
        /// </value>
        public bool IsOff
        {
            get
            {
                return this.isOff;
            }

            private set
            {
                this.isOff = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the setter is used for applying direct formatting or not.
        /// </summary>
        /// <value>
        /// A value indicating whether the setter is used for applying direct formatting or not.
        /// </value>
        public bool IsDirectFormatting
        {
            get
            {
                return this.isDirectFormatting;
            }

            private set
            {
                this.isDirectFormatting = value;
            }
        }

        #endregion

        #region Public Static Methods

        /// <summary>
        /// Creates a a new instance of <see cref="TVC"/> class.
        /// using specified parameters.
        /// </summary>
        /// <param name="property">The property that has specified new value.</param>
        /// <param name="value">The value for the specified property.</param>
        /// <returns>A new instance of <see cref="TVC"/> class.</returns>
        public static TVC F(DependencyProperty property, object value)
        {
            // A plain setter that is not a toggle, not off, and not direct formatting.
            return new TVC(false, property, value, null, false, false);
        }

        /// <summary>
        /// Creates a a new instance of <see cref="TVC"/> class.
        /// using specified parameters.
        /// </summary>
        /// <param name="property">The property that has specified new value.</param>
        /// <param name="value">The value for the specified property.</param>
        /// <param name="isOff">Indicating whether the toggling property should be turned off or not.</param>
        /// <returns>A new instance of <see cref="TVC"/> class.</returns>
        public static TVC F(DependencyProperty property, object value, bool isOff)
        {
            return new TVC(false, property, value, null, isOff, false);
        }

        /// <summary>
        /// Creates a a new instance of <see cref="TVC"/> class.
        /// using specified parameters.
        /// </summary>
        /// <param name="toggleProperty">Indicating whether it is a toggling property or not.</param>
        /// <param name="property">The property to set.</param>
        /// <param name="value">The value for the specified property.</param>
        /// <param name="isOff">Indicating whether the toggling property should be turned off or not.</param>
        /// <returns>A new instance of <see cref="TVC"/> class.</returns>
        public static TVC F(bool toggleProperty, DependencyProperty property, object value, bool isOff)
        {
            return new TVC(toggleProperty, property, value, null, isOff, false);
        }

        /// <summary>
        /// Creates a new instance of <see cref="TVC"/> class.
        /// </summary>
        /// <param name="property">The property to set.</param>
        /// <param name="value">The value for the specified property.</param>
        /// <param name="isOff">Indicating whether the toggling property should be turned off or not.</param>
        /// <param name="isDirectFormatting">Indicating whether the setter is used for applying direct formatting or not.</param>
        /// <returns>New instance of <see cref="TVC"/> class.</returns>
        public static TVC F(DependencyProperty property, object value, bool isOff, bool isDirectFormatting)
        {
            return new TVC(false, property, value, null, isOff, isDirectFormatting);
        }

        /// <summary>
        /// Creates a new instance of <see cref="TVC"/> class.
        /// </summary>
        /// <param name="toggleProperty">Indicating whether it is a toggling property or not.</param>
        /// <param name="property">The property to set.</param>
        /// <param name="value">The value for the specified property.</param>
        /// <param name="isOff">Indicating whether the toggling property should be turned off or not.</param>
        /// <param name="isDirectFormatting">Indicating whether the setter is used for applying direct formatting or not.</param>
        /// <returns>New instance of <see cref="TVC"/> class.</returns>
        public static TVC F(bool toggleProperty, DependencyProperty property, object value, bool isOff, bool isDirectFormatting)
        {
            return new TVC(toggleProperty, property, value, null, isOff, isDirectFormatting);
        }

        #endregion

        /// <summary>
        /// Creates a new instance of <see cref="TVC"/> class
        /// using specified parameters.
        /// </summary>
        /// <typeparam name="TTarget">The type containing the specified property.</typeparam>
        /// <param name="property">The property to set.</param>
        /// <param name="value">The value for the specified property.</param>
        /// <returns>A new instance of <see cref="TVC"/> class.</returns>
        /// <remarks>
        /// Ideally this method would be removed. Currently usage of setters with MarkupProperty builder cannot define any runtime types.
        /// However some case needs setter only for some type (for example RowGroup). There is currently no way of defining TargetType
        /// except through some other methods.
        /// </remarks>
        public static TVC F<TTarget>(DependencyProperty property, object value)
            where TTarget : NopiElement
        {
            // This is the only factory that sets an explicit target type. All the others go
            // through the owner-type fallback.
            return new TVC(false, property, value, typeof(TTarget), false, false);
        }

        #region Public Methods

        /// <summary>
        /// Returns a <see cref="ICloneable"/> object that is a clone of the current object.
        /// </summary>
        /// <returns>A a <see cref="ICloneable"/> object that is a clone of this instance.</returns>
        public TVC G()
        {
            // Clone.
            TVC clone = new TVC(this.IsToggleProperty, this.Property, this.Value, this.TargetType, this.IsOff, this.IsDirectFormatting);

            // Clone value.
            ICloneable cloneable = this.Value as ICloneable;
            if (cloneable != null)
            {
                // ICloneable values are copied so that changing one style's value does not change
                // the other. Other values are shared by reference.
                clone.Value = cloneable.Clone();
            }

            // Return result.
            return clone;
        }

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        object ICloneable.Clone()
        {
            return this.G();
        }

        /// <summary>
        /// Returns a string that represents the current object.
        /// </summary>
        /// <returns>A string that represents the current object.</returns>
        public override string ToString()
        {
            // Add toggle property information.
            string toggle = this.IsToggleProperty ? "[Toggle] " : string.Empty;
            string targetType = this.TargetType.Name;

            string isOff = this.IsOff ? " (Off)" : string.Empty;

            // Shows the toggle flag, the type, the property, the value and the off state, for
            // example "[Toggle] TextElement->FontWeight : Bold (Off)".
            return toggle + targetType + "->" + this.Property.Name + " : " + (this.Value != null ? this.Value.ToString() : "<null>") + isOff;
        }

        #endregion
    }
}
