/*
 * Holds a Form for a property-grid attribute, either passed in ready-made or built by reflection
 * from a form type and a list of constructor parameter types; CustomForm returns it.
 */
using System;
using System.Windows.Forms;
using System.Reflection;

namespace GalraNo.Controls.PropertyGridControls
{
    public class CustomFormAttribute : Attribute
    {
        private Form m_form;

        public CustomFormAttribute(Form frm)
        {
            m_form = frm;
        }

        public CustomFormAttribute(Type frmType, Type[] constructorParams)
        {
            // Only the exact Form type is rejected here, so any subclass passes this check.
            if (frmType == typeof(Form))
            {
                throw new ArgumentException("First parameter of the constructor must of type Form.");
            }

            // GetConstructor needs a public constructor whose parameter types match the array in
            // order, and returns null otherwise.
            ConstructorInfo info = frmType.GetConstructor(constructorParams);
            if (info == null)
            {
                throw new NotImplementedException(string.Format("Class {0} does not have a constructor with matching parameters.", frmType));
            }

            object[] args = new object[constructorParams.Length];
            // Value-type parameters get their default value, for example 0 for an int, while
            // reference-type parameters stay null.
            for (int i = 0; i < args.Length; i++)
            {
                if (constructorParams[i].IsValueType)
                {
                    args[i] = Activator.CreateInstance(constructorParams[i]);
                }
            }

            m_form = (Form)info.Invoke(args);
            if (m_form == null)
            {
                throw new NotSupportedException(string.Format("Failed to create instance of type {0}", frmType));
            }
        }

        public Form CustomForm
        {
            get { return m_form; }
        }
    }
}
