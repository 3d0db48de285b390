/*
 * Property attribute that names an editor type as a string, given directly or taken from a Type.
 * Two instances are equal when their stored names match exactly.
 */
using System;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = false)]
    internal sealed class EditorAttribute : Attribute
    {
        public string EditorTypeName { get; private set; }

        public EditorAttribute(string typeName)
        {
            if (String.IsNullOrEmpty(typeName))
            {
                throw new ArgumentNullException("typeName");
            }
            EditorTypeName = typeName;
        }

        public EditorAttribute(Type type)
        {
            if (type == null)
            {
                throw new ArgumentNullException("type");
            }
            // The Type overload stores the assembly-qualified name, so it equals a string-built
            // instance only when that string has the same full form.
            EditorTypeName = type.AssemblyQualifiedName;
        }

        public override bool Equals(object obj)
        {
            if (obj == this)
            {
                return true;
            }
            EditorAttribute editorAttribute = obj as EditorAttribute;
            // Comparison is ordinal on EditorTypeName; obj of any other type, or null, gives
            // false.
            return editorAttribute != null && editorAttribute.EditorTypeName == EditorTypeName;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    }
}
