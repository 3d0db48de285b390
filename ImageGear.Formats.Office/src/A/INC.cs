// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's style
// setter (AXC.Setters), the twin of the Word build's RSC (A/RSC.cs), which this follows: a Setter that also
// records whether the property is a toggle, whether it is switched off, whether it comes from direct
// formatting, and the element type it targets (by default the property's owner). G makes one (RSC.F), H
// copies one, cloning a cloneable value (RSC.G). The target constraint is the Excel build's element base.
namespace A
{
    using System;
    using System.Windows;

    internal class INC : Setter, ICloneable
    {
        private INC(bool isToggleProperty, DependencyProperty property, object value, Type targetType, bool isOff, bool isDirectFormatting) : base(property, value)
        {
            IsToggleProperty = isToggleProperty;
            TargetType = targetType ?? property.OwnerType;
            IsOff = isOff;
            IsDirectFormatting = isDirectFormatting;
        }

        public bool IsToggleProperty { get; private set; }

        public Type TargetType { get; private set; }

        public bool IsOff { get; private set; }

        public bool IsDirectFormatting { get; private set; }

        public static INC G(DependencyProperty property, object value)
        {
            return new INC(false, property, value, null, false, false);
        }

        public static INC G(bool isToggleProperty, DependencyProperty property, object value, bool isOff)
        {
            return new INC(isToggleProperty, property, value, null, isOff, false);
        }

        public static INC G<TTarget>(DependencyProperty property, object value) where TTarget : LMC
        {
            return new INC(false, property, value, typeof(TTarget), false, false);
        }

        public INC H()
        {
            INC copy = new INC(IsToggleProperty, Property, Value, TargetType, IsOff, IsDirectFormatting);
            ICloneable cloneable = copy.Value as ICloneable;
            if (cloneable != null)
            {
                copy.Value = cloneable.Clone();
            }
            return copy;
        }

        object ICloneable.Clone()
        {
            return H();
        }
    }
}
