namespace App.Metadata
{
    /// <summary>
    /// DataHolder wraps a value so that it is accepted as data of a metadata leaf.
    /// </summary>
    /// 

    internal class DataHolder
    {
        /// <summary>
        /// The wrapped object is kept without a copy or any validation.
        /// </summary>
        public object Value;

        public DataHolder(object Data)
        {
            this.Value = Data;
        }

    }
}
