using System;


namespace GalraNo.EMR.Contracts
{
    /// <summary>
    /// Custom column attribute class
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class ColumnAttribute : Attribute
    {
        private readonly string m_ColumnName;

        #region Params
        /// <summary>
        /// The name must match the table column name exactly, because the loader looks up row
        /// values by it.
        /// </summary>
        public ColumnAttribute(string columnName)
        {
            m_ColumnName = columnName;
        }
        #endregion
        #region Props
        /// <summary>
        /// ColumnName attribute for the poperty in the business object class.
        /// </summary>
        public virtual string ColumnName
        {
            // The property is read-only. The name is fixed when the attribute is constructed.
            get 
            { 
                return m_ColumnName; 
            }
            
        }
        #endregion
    }
}
