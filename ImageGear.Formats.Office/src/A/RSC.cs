/*
 * A WPF Setter for a DependencyProperty that also carries a target type and three flags: toggle,
 * off and direct formatting. Instances are made only through the F factory overloads and copied
 * through G, which the ICloneable implementation forwards to. ToString joins the flags, the target
 * type name, the property name and the value into one string.
 */
namespace A
{
    using System;
    using System.Windows;
    using System.Windows.Markup;

    internal class RSC : Setter, ICloneable
    {
        private bool toggleProperty;

        private Type target;

        private bool off;

        private bool directFormatting;

        /// <summary>
        /// When no target type is given, the property's OwnerType is used, so TargetType is set
        /// whenever property is non-null.
        /// </summary>
        private RSC(bool isToggleProperty, DependencyProperty property, object value, Type targetType, bool isOff, bool isDirectFormatting) : base(property, value)
        {
            IsToggleProperty = isToggleProperty;
            Type type = targetType;
            if (targetType == null)
            {
                type = property.OwnerType;
            }
            TargetType = type;
            IsOff = isOff;
            IsDirectFormatting = isDirectFormatting;
        }

        public bool IsToggleProperty
        {
            get
            {
                return toggleProperty;
            }
            private set
            {
                toggleProperty = value;
            }
        }

        public Type TargetType
        {
            get
            {
                return target;
            }
            private set
            {
                target = value;
            }
        }

        public bool IsOff
        {
            get
            {
                return off;
            }
            private set
            {
                off = value;
            }
        }

        public bool IsDirectFormatting
        {
            get
            {
                return directFormatting;
            }
            private set
            {
                directFormatting = value;
            }
        }

        public static RSC F(DependencyProperty property, object value)
        {
            return new RSC(false, property, value, null, false, false);
        }

        public static RSC F(DependencyProperty property, object value, bool isOff)
        {
            return new RSC(false, property, value, null, isOff, false);
        }

        public static RSC F(bool isToggleProperty, DependencyProperty property, object value, bool isOff)
        {
            return new RSC(isToggleProperty, property, value, null, isOff, false);
        }

        public static RSC F(DependencyProperty property, object value, bool isOff, bool isDirectFormatting)
        {
            return new RSC(false, property, value, null, isOff, isDirectFormatting);
        }

        public static RSC F(bool isToggleProperty, DependencyProperty property, object value, bool isOff, bool isDirectFormatting)
        {
            return new RSC(isToggleProperty, property, value, null, isOff, isDirectFormatting);
        }

        /// <summary>
        /// This is the only overload that sets TargetType to something other than the property's
        /// owner; TTarget must derive from SMC.
        /// </summary>
        public static RSC F<TTarget>(DependencyProperty property, object value) where TTarget : SMC
        {
            return new RSC(false, property, value, typeof(TTarget), false, false);
        }

        /// <summary>
        /// The copy keeps the stored target type and all flags as they are, so it never falls back
        /// to OwnerType again.
        /// </summary>
        public RSC G()
        {
            RSC copy = new RSC(IsToggleProperty, Property, Value, TargetType, IsOff, IsDirectFormatting);
            // A value that implements ICloneable is cloned, so the copy and the original don't
            // share one mutable value object; any other value is shared as it is.
            ICloneable cloneable = copy.Value as ICloneable;
            if (cloneable != null)
            {
                copy.Value = cloneable.Clone();
            }
            return copy;
        }

        object ICloneable.Clone()
        {
            return G();
        }

        public override string ToString()
        {
            // The seven parts are joined with no added separator. The toggle and off parts become
            // empty strings when their flags are false, and a null Value is shown by a fixed
            // string.
            string[] parts = new string[7];
            parts[0] = (IsToggleProperty ? JZC.B(2782) : string.Empty);
            parts[1] = TargetType.Name;
            parts[2] = JZC.B(2789);
            parts[3] = Property.Name;
            parts[4] = JZC.B(2792);
            parts[5] = ((Value != null) ? Value.ToString() : JZC.B(2795));
            parts[6] = (IsOff ? JZC.B(2804) : string.Empty);
            return string.Concat(parts);
        }
    }
}
