using GalraNo.Util;

namespace GalraNo.NextMD
{
    /// <summary>
    /// Command that sets a field or property value and allows it to be undone
    /// </summary>
    internal sealed class PropertySetCmd : IUndoableCommand
    {
        private object m_Instance;
        private string m_MemberName;

        private object m_PreviousValue;
        private object m_Value;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="instance">instance</param>
        /// <param name="memberName">member name</param>
        /// <param name="value">new property value</param>
        public PropertySetCmd( object instance, string memberName, object value )
        {
            m_Instance   = instance;
            m_MemberName = memberName;

            // The previous value is not read here; Do reads it at run time so undo restores what
            // was there just before the write.
            m_Value = value;
        }

        /// <summary>
        /// Undo
        /// </summary>
        void IUndoableCommand.Undo()
        {
            // Undo must follow Do; before Do has run, m_PreviousValue is null and null would be
            // written.
            ReflectionUtility.WriteFieldOrProperty( m_Instance, m_MemberName, m_PreviousValue );
        }

        /// <summary>
        /// Description
        /// </summary>
        string ICommand.Description
        {
            get
            {
                // The description quotes the new value; a null value would throw here.
                return "\"" + m_Value.ToString() + "\"";
            }
        }

        /// <summary>
        /// Stores the current value and writes the new one
        /// </summary>
        void ICommand.Do()
        {
            // The old value is read before the write; in the other order undo would restore the
            // new value.
            m_PreviousValue = ReflectionUtility.ReadFieldOrProperty( m_Instance, m_MemberName );

            ReflectionUtility.WriteFieldOrProperty( m_Instance, m_MemberName, m_Value );
        }
    }
}
